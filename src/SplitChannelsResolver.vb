' Invokes SplitChannels on an object whose previous result is typed PhotoshopDocumentType and
' returns whatever comes back as an ObjectType result. InitializeMetadata registers one
' parameterless action. CanHandle matches the document type, and Execute makes the call, wraps the
' outcome and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class SplitChannelsResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_document_splitchannels
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim obj = accessor.prev.result.Obj
            ' Visual Basic allows SplitChannels without parentheses for a property read and for a
            ' parameterless method call alike. Either way, the value is taken as returned.
            Dim ret = obj.SplitChannels
            ' ObjectType is the wrapper, so the next element sees ObjectType.Id rather than a
            ' document-specific type id, matching ResultTypeIds.
            accessor.result = ObjectType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_document_splitchannels = New action_document_splitchannels(Nothing)
        _actions.Add(action_document_splitchannels)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "SplitChannels"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return ObjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.splitchannels"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "splitchannels"
        End Get
    End Property
End Class
