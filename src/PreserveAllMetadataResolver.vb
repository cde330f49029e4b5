' Reads PreserveAllMetadata from Photoshop gallery options and returns it as a boolean element.
' The single registered action accepts a step only when the previous result carries the gallery
' options type id. It reads the property from the wrapped object and stores the BooleanType result
' on the accessor, where the following step reads it through prev.result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PreserveAllMetadataResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_galleryoptions_preserveallmetadata(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PreserveAllMetadata"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A single subject type, so no comma-joined list is needed here, unlike resolvers that
            ' register several actions.
            Return PhotoshopGalleryOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.preserveallmetadata"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "preserveallmetadata"
        End Get
    End Property

    'galleryoptions -> boolean
    Public Class action_galleryoptions_preserveallmetadata
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Returns False for any subject whose type id differs from the gallery options id,
            ' leaving that subject to other resolvers.
            If accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim result = obj.PreserveAllMetadata
            accessor.result = BooleanType.Result(result)
            ' Marking the accessor resolved after storing the result keeps the accessor state in
            ' step with the returned object.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
