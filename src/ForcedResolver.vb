' Reads the Forced property, a forced-colors setting, from either GIF save options or indexed
' conversion options. It wraps the value as a forced-colors result. InitializeMetadata registers
' one action for each of the two subject types. Each action's CanHandle matches exactly one
' subject id, so a given previous result is accepted by at most one of them. SubjectTypeIds and
' the registered actions list the same two subjects and must be kept in step.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
    Public Class ForcedResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()

        ' The GIF action is created first and the indexed-conversion action second; each is passed
        ' Nothing for attributes.
        Dim gifSaveAction = New action_gifsaveoptions_forced(Nothing)
        _actions.Add(gifSaveAction)

        Dim indexedConversionAction = New action_indexedconversionoptions_forced(Nothing)
        _actions.Add(indexedConversionAction)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Forced"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Joins two ids with a comma, the GIF save options id first, matching the two actions
            ' added in InitializeMetadata.
            Return String.Join(",", {PhotoshopGIFSaveOptionsType.Id, PhotoshopIndexedConversionOptionsType.Id})
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' One result type serves both subjects, because both actions wrap their value with
            ' PhotoshopPsForcedColorsType.
            Return String.Join(",", {PhotoshopPsForcedColorsType.Id})
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.forced"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "forced"
        End Get
    End Property

    Public Class action_gifsaveoptions_forced
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("gifsaveoptions", attributes, PhotoshopGIFSaveOptionsType.Id, PhotoshopPsForcedColorsType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only GIF save options; indexed conversion results fall through to the second
            ' action's check.
            If accessor.prev.result.TypeId = PhotoshopGIFSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim prevObj As Object = accessor.prev.result.Obj
            ' The late-bound read looks up Forced by name at run time; a previous object without
            ' that member throws MissingMemberException.
            Dim psObj = prevObj.Forced
            accessor.result = PhotoshopPsForcedColorsType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_indexedconversionoptions_forced
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("indexedconversionoptions", attributes, PhotoshopIndexedConversionOptionsType.Id, PhotoshopPsForcedColorsType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopIndexedConversionOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim prevObj As Object = accessor.prev.result.Obj
            ' Same member name on a different subject object. Because the access is late-bound, no
            ' shared interface between the two option types is required.
            Dim psObj = prevObj.Forced
            accessor.result = PhotoshopPsForcedColorsType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
