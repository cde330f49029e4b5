' Takes a gallery options object to its banner options and passes them on as a typed result. That
' result can feed further resolvers that accept the gallery banner options type. MEF exports the
' class as an IElementResolver. InitializeMetadata registers one nested action, which accepts only
' a previous result with the gallery options type ID. Execute reads BannerOptions through late
' binding, wraps the value, and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class BannerOptionsResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "BannerOptions"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopGalleryOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopGalleryBannerOptionsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.banneroptions"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "banneroptions"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_galleryoptions_banneroptions(0)
        ' This is the sole action. Its constructor passes the same subject and result type IDs
        ' that the resolver declares.
        _actions.Add(action1)
    End Sub

    Class action_galleryoptions_banneroptions
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, PhotoshopGalleryBannerOptionsType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, _
                                            ByVal accessor As common.ElementAccessor) As Boolean
            ' The check compares type ID strings exactly, so any result that is not gallery
            ' options, such as the banner options this step produces, is refused.
            If accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' subject is typed Object, so the property is looked up at run time on whatever object
            ' the previous step produced.
            Dim val = subject.BannerOptions
            ' Wrapping with the banner options type makes this result's TypeId the one that later
            ' resolvers test in their CanHandle.
            accessor.result = PhotoshopGalleryBannerOptionsType.Result(val)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
End Class
