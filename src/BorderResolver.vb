' Resolves the Border setting for two Photoshop gallery option kinds, image options and thumbnail
' options, as an integer in both cases. InitializeMetadata adds one action per kind to _actions,
' in the order the ids appear in SubjectTypeIds. Each action's CanHandle tests the previous
' result's type id against its own kind. Execute reads Border from the wrapped object, wraps it as
' IntegerType and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class BorderResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()
        Dim act_galleryimagesoptions_border As action_galleryimagesoptions_border = New action_galleryimagesoptions_border([Default])
         _actions.Add(act_galleryimagesoptions_border)

        Dim act_gallerythumbnailoptions_border As action_gallerythumbnailoptions_border = New action_gallerythumbnailoptions_border([Default])
         _actions.Add(act_gallerythumbnailoptions_border)

    End Sub

    
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Border"
        End Get
    End Property

    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Two subject ids joined by one comma: gallery images options first, then gallery
            ' thumbnail options.
            Return PhotoshopGalleryImagesOptionsType.id + "," + PhotoshopGalleryThumbnailOptionsType.id
        End Get
    End Property

    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' One result type suffices because both actions wrap their value as IntegerType.
            Return IntegerType.id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.border"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "border"
        End Get
    End Property


    ''' <summary>
    ''' Handles gallery images options; its subject id is the one tested in CanHandle.
    ''' </summary>
    Public Class action_galleryimagesoptions_border : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("galleryimagesoptions", attributes, cyrevan.script.photoshop.PhotoshopGalleryImagesOptionsType.id, cyrevan.script.common.IntegerType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Thumbnail options fail this test and are handled by the next action instead.
            If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.Border
            accessor.result = cyrevan.script.common.IntegerType.Result(nativeResult)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Same steps as the images action, keyed on the thumbnail options type id.
    ''' </summary>
    Public Class action_gallerythumbnailoptions_border : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("gallerythumbnailoptions", attributes, cyrevan.script.photoshop.PhotoshopGalleryThumbnailOptionsType.id, cyrevan.script.common.IntegerType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.Border
            ' Same integer wrapping as the images action, so both subjects give results of one
            ' type.
            accessor.result = cyrevan.script.common.IntegerType.Result(nativeResult)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
 
