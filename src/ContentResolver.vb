' Resolves Content on two different subject kinds, gallery security options and picture package
' options, each through its own nested action. InitializeMetadata registers both actions.
' SubjectTypeIds and ResultTypeIds list the two subject types and the two result types as
' comma-separated strings, in the same order as the actions. Each action's CanHandle accepts only
' its own subject type, and its Execute reads Content and wraps it in that action's result type.
Option Explicit On
Option Strict Off

Imports cyrevan.script.common
Imports System
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class ContentResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_gallerysecurityoptions_content = New action_gallerysecurityoptions_content(CType(0, ResolverActionAttributes))
        _actions.Add(action_gallerysecurityoptions_content)
        ' Registration order matches the order of the IDs in SubjectTypeIds and ResultTypeIds
        ' below; keep them aligned when adding another subject.
        Dim action_picturepackageoptions_content = New action_picturepackageoptions_content(CType(0, ResolverActionAttributes))
        _actions.Add(action_picturepackageoptions_content)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Content"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject IDs are comma-joined into one string, security options first and picture
            ' package options second.
            Return PhotoshopGallerySecurityOptionsType.Id + "," + _
            PhotoshopPicturePackageOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Each result type sits in the same position as its subject type: security options
            ' give a security type value, and picture package options give a text type value.
            Return PhotoshopPsGallerySecurityTypeType.Id + "," + _
            PhotoshopPsPicturePackageTextTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.content"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "content"
        End Get
    End Property

    Class action_gallerysecurityoptions_content
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerysecurityoptions", attributes, PhotoshopGallerySecurityOptionsType.Id, PhotoshopPsGallerySecurityTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' True only for gallery security options; a picture package options result is rejected
            ' here and is matched by action_picturepackageoptions_content instead.
            If (accessor.prev.result.TypeId = PhotoshopGallerySecurityOptionsType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Content
            ' No CStr or other conversion is applied here, so
            ' PhotoshopPsGallerySecurityTypeType.Result receives the raw property value.
            accessor.result = PhotoshopPsGallerySecurityTypeType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' End Of Action

    Class action_picturepackageoptions_content
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, PhotoshopPsPicturePackageTextTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Same test as the first action, but against the picture package options type.
            If (accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Content
            ' Same property name as the first action, but the value is wrapped as a picture
            ' package text type, so the result type depends on which action accepted the subject.
            accessor.result = PhotoshopPsPicturePackageTextTypeType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' End Of Action

End Class ' End of Reslver
