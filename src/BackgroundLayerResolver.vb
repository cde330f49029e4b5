' Gets a document's background layer and passes it on as an art layer result, so later steps can
' work on it. MEF exports the class as an IElementResolver. InitializeMetadata registers one
' nested action, which accepts an element only when the previous result has the document type ID.
' Execute reads BackgroundLayer through late binding and wraps the value. It then marks the
' accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class BackgroundLayerResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "BackgroundLayer"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.backgroundlayer"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "backgroundlayer"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_document_backgroundlayer(0)
        _actions.Add(action1)

    End Sub

    Class action_document_backgroundlayer
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopArtLayerType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, _
                                            ByVal accessor As common.ElementAccessor) As Boolean
            ' Only an exact document type ID matches; any other result, including an art layer,
            ' returns False.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' docobj holds the late-bound BackgroundLayer value. Wrapping it with the art layer
            ' type lets the AutoLevels resolver act on it next, since that resolver's CanHandle
            ' checks PhotoshopArtLayerType.Id.
            Dim docobj = subject.BackgroundLayer
            accessor.result = PhotoshopArtLayerType.Result(docobj)
            ' The accessor keeps the wrapped layer, so the next element in the chain sees it as
            ' accessor.prev.result.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class
