' Lets a script step from a document to its ColorSamplers collection, returned as a
' PhotoshopColorSamplersType result. The resolver registers one action. CanHandle accepts it only
' when the preceding result is a document, and Execute then reads the collection and places the
' wrapped value on the accessor.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The Export attribute makes the class discoverable through IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ColorSamplersResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_document_colorsamplers As New action_document_colorsamplers(ResolverActionAttributes.None)
        ' This is the only action added here, for the document subject.
        _actions.Add(action_document_colorsamplers)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ColorSamplers"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result is the plural collection type, distinct from the single-sampler type used
            ' as a subject elsewhere.
            Return PhotoshopColorSamplersType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The shared id is echoed by TypeId, so static and instance reads agree.
            Return "photoshop.colorsamplers"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "colorsamplers"
        End Get
    End Property

    Public Class action_document_colorsamplers
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopColorSamplersType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the TypeId of the preceding result is compared; any other type returns False.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            ' The collection is taken as is from the document object and only wrapped, not
            ' enumerated here.
            Dim o = s.ColorSamplers
            accessor.result = PhotoshopColorSamplersType.Result(o)
            ' resolved is set after the result is stored, so the accessor is flagged only once it
            ' holds a value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
