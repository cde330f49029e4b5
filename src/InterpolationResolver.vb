' Resolves "Interpolation" on five Photoshop types: DCS 1 and DCS 2 save options, EPS and PDF save
' options, and preferences. Each type has a nested action that matches on the previous result's
' type id and reads Interpolation from it. The four save-options actions wrap the value as a
' boolean, while the preferences action wraps it as a resample-method value, so the same element
' name yields different result types depending on the subject. ResultTypeIds therefore lists two
' ids, and SubjectTypeIds lists all five subject ids.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class InterpolationResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' Five actions, one per subject type; four are registered with a boolean result and the
        ' preferences action with the resample-method result, matching the two ids in
        ' ResultTypeIds.
        Dim a0 = New action_dcs1_saveoptions_interpolation(0)
        _actions.Add(a0)
        Dim a1 = New action_dcs2_saveoptions_interpolation(0)
        _actions.Add(a1)
        Dim a2 = New action_epssaveoptions_interpolation(0)
        _actions.Add(a2)
        Dim a3 = New action_pdfsaveoptions_interpolation(0)
        _actions.Add(a3)
        Dim a4 = New action_preferences_interpolation(0)
        _actions.Add(a4)

    End Sub

    Class action_dcs1_saveoptions_interpolation
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dcs1_saveoptions", attributes, PhotoshopDCS1_SaveOptionsType.Id, BooleanType.Id)
        End Sub

        ''' <summary>
        ''' Exact comparison of the previous result's type id against the DCS 1 save options id;
        ''' anything else returns False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopDCS1_SaveOptionsType.Id) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Runs only after CanHandle has matched, since the read of Interpolation is not guarded by
        ''' a type test here; the boolean result is stored, marked resolved and returned.
        ''' </summary>
        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Interpolation
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    Class action_dcs2_saveoptions_interpolation
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dcs2_saveoptions", attributes, PhotoshopDCS2_SaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same as the DCS 1 action except for the subject type it checks and is registered with.
        ''' </summary>
        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Interpolation
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    Class action_epssaveoptions_interpolation
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("epssaveoptions", attributes, PhotoshopEPSSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopEPSSaveOptionsType.Id) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' EPS save options follow the same boolean path: read Interpolation, wrap with
        ''' BooleanType.Result, mark resolved.
        ''' </summary>
        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Interpolation
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    Class action_pdfsaveoptions_interpolation
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' PDF save options likewise produce a boolean; only the preferences action below differs
        ''' in result type.
        ''' </summary>
        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Interpolation
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    Class action_preferences_interpolation
        Inherits ElementResolverAction
        ''' <summary>
        ''' Unlike the other four, this action registers PhotoshopPsResampleMethodType as its
        ''' result, so a preferences subject does not yield a boolean.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsResampleMethodType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopPreferencesType.Id) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' The same Interpolation read as the other actions, but wrapped with
        ''' PhotoshopPsResampleMethodType.Result; for example, a chain whose previous result is
        ''' preferences gets a resample-method result here, while one whose previous result is EPS
        ''' save options gets a boolean from the EPS action.
        ''' </summary>
        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Interpolation
            accessor.result = PhotoshopPsResampleMethodType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class


    Public Overrides ReadOnly Property Name As String
        Get
            Return "Interpolation"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Five ids joined with commas in the same order as the actions; the preferences id
            ' comes last and is the only subject whose result is not boolean.
            Return PhotoshopDCS1_SaveOptionsType.Id & "," & PhotoshopDCS2_SaveOptionsType.Id & "," & PhotoshopEPSSaveOptionsType.Id & "," & PhotoshopPDFSaveOptionsType.Id & "," & PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Two result ids because the actions do not share a result type: boolean for the four
            ' save-options subjects and resample method for preferences.
            Return BooleanType.Id & "," & PhotoshopPsResampleMethodType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.interpolation"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "interpolation"
        End Get
    End Property

End Class
