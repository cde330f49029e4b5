' Gives a script access to a Photoshop document's Channels collection, wrapped as a
' PhotoshopChannelsType value that later elements in the chain can work on. One action with no
' parameters is registered. CanHandle requires the previous result to be a PhotoshopDocumentType,
' and Execute reads Channels from that document and stores the wrapped collection on the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ChannelsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim document_channels As action_document_channels = new action_document_channels(ResolverActionAttributes.None) 
        _actions.Add(document_channels)

    End Sub

    Public Overrides ReadOnly Property Name As String 
        Get
            Return "Channels"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String 
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String 
        Get
            ' The result is another Photoshop type rather than a scalar. Its TypeId is what a
            ' following element's CanHandle compares against when it checks the previous result.
            Return PhotoshopChannelsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.channels"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "channels"
        End Get
    End Property

    Public Class action_document_channels 
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopChannelsType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' The check depends on the previous result's type id alone. Any result whose TypeId
            ' equals PhotoshopDocumentType.Id is accepted.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            Else
                Return False
            End If 
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim document As Object = accessor.prev.result.Obj
            ' Execute does not enumerate the collection. It passes the late-bound object straight
            ' to PhotoshopChannelsType.Result.
            Dim channels As Object = document.Channels
            accessor.result = PhotoshopChannelsType.Result(channels)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
