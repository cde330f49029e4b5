' Exposes a script resolver named ResizeImages that runs a resize step on a Photoshop gallery
' images options element. The exported resolver registers one action without parameters. Its
' CanHandle accepts only a previous result of the gallery images options type. Execute calls
' ResizeImages on that object and wraps the returned value as a script boolean.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class ResizeImagesResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' No parameters are added, so the call takes no arguments and Execute reads none.
        Dim action As New action_galleryimagesoptions_resizeimages(Nothing)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ResizeImages"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopGalleryImagesOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.resizeimages"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "resizeimages"
        End Get
    End Property

    Public Class action_galleryimagesoptions_resizeimages
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' Whatever ResizeImages returns goes through BooleanType.Result and replaces the
            ' options object as the element's result, so a chained call sees the boolean, not the
            ' options.
            Dim result = obj.ResizeImages()
            accessor.result = BooleanType.Result(result)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
