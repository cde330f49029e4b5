' Exports a resolver to MEF as an IElementResolver. It reads the DCS value from either of two DCS
' save-options subjects. InitializeMetadata adds one nested action per subject type to _actions.
' Each action's CanHandle compares the previous step's result TypeId with its own subject id.
' Execute reads the DCS member from that result's object, wraps it as a PhotoshopPsDCSTypeType
' result and marks the accessor resolved. The two actions differ only in the subject type they
' accept and the name they pass to the base constructor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class DCSResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Both actions are created with attributes 0 and are appended in this order, DCS1 before DCS2.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_dcs1_saveoptions_dcs(0)
        _actions.Add(a)
        Dim b As New action_dcs2_saveoptions_dcs(0)
        _actions.Add(b)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "DCS"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Comma-joined list of both subject ids. It matches, one for one, the two actions
            ' added in InitializeMetadata, so a new subject action belongs in both places.
            Return PhotoshopDCS1_SaveOptionsType.Id + "," + PhotoshopDCS2_SaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsDCSTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' The shared id is what TypeId returns, so the resolver can be named without an instance.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.dcs"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "dcs"
        End Get
    End Property

    Public Class action_dcs1_saveoptions_dcs
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dcs1_saveoptions", attributes, PhotoshopDCS1_SaveOptionsType.Id, PhotoshopPsDCSTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' This is true only for the DCS1 save-options type. A DCS2 result falls through to
            ' False and is matched by the other action instead.
            If accessor.prev.result.TypeId = PhotoshopDCS1_SaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            Dim b = a.DCS
            ' The wrapped value is stored on the accessor and flagged resolved, and that same
            ' object is returned.
            accessor.result = PhotoshopPsDCSTypeType.Result(b)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_dcs2_saveoptions_dcs
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dcs2_saveoptions", attributes, PhotoshopDCS2_SaveOptionsType.Id, PhotoshopPsDCSTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Mirrors the DCS1 check but accepts only the DCS2 save-options type.
            If accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            Dim b = a.DCS
            accessor.result = PhotoshopPsDCSTypeType.Result(b)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
