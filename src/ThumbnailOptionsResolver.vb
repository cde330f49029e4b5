''' <summary>
''' Returns the ThumbnailOptions object of a gallery-options value, and MEF exports it as an
''' IElementResolver. InitializeMetadata registers one nested action. That action accepts only when
''' the previous step's result has the gallery-options type id. It then reads ThumbnailOptions,
''' wraps it with the gallery-thumbnail-options type and marks the accessor resolved. The wrapped
''' result can become the subject of a later step that expects that type.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ThumbnailOptionsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Only gallery options is served, so one action is registered.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'method public com.adobe.photoshop.GalleryThumbnailOptions getThumbnailOptions()
        Dim action As action_galleryoptions_thumbnailoptions = New action_galleryoptions_thumbnailoptions(0)
        _actions.Add(action)

    End Sub

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "ThumbnailOptions"
        End Get

    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String

        Get
            Return PhotoshopGalleryOptionsType.Id
        End Get

    End Property

    ''' <summary>
    ''' The result type id is the one the action wraps with, so it can feed steps whose subject is
    ''' gallery thumbnail options.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String

        Get
            Return PhotoshopGalleryThumbnailOptionsType.Id
        End Get

    End Property

    Public Shared ReadOnly Property Id As String

        Get
            Return "photoshop.thumbnailoptions"
        End Get

    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "thumbnailoptions"
        End Get

    End Property
    Public Class action_galleryoptions_thumbnailoptions
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, PhotoshopGalleryThumbnailOptionsType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only when the previous result's TypeId equals the gallery-options id.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Assumes the gallery-options subject that CanHandle accepted, reads its ThumbnailOptions
        ''' and stores the wrapped value as this step's result.
        ''' </summary>
        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.ThumbnailOptions

            accessor.result = PhotoshopGalleryThumbnailOptionsType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
