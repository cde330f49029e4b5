' Exposes a Histogram property for two subject kinds, channels and documents, and returns it as a
' generic object result. Each nested action accepts one of those previous result types, reads
' Histogram late-bound from the wrapped object and stores the ObjectType-wrapped value on the
' accessor, marking it resolved. InitializeMetadata adds the channel action first and the document
' action second to the inherited _actions list. SubjectTypeIds lists both ids, so the advertised
' subjects match the registered actions.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HistogramResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_channel_histogram
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            MyBase.New("channel", attributes, PhotoshopChannelType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            ' Accepts only a previous result typed as a channel; a document subject returns False
            ' here and is matched by the sibling action instead.
            If accessor.prev.result.TypeId = PhotoshopChannelType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' Histogram is bound at run time on the Object-typed value, and this line applies no
            ' conversion to what it returns.
            Dim val As Object = obj.Histogram
            accessor.result = script.common.ObjectType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_document_histogram
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' The body is identical to the channel action's; only CanHandle and the subject id
            ' passed to the base constructor differ between the two actions.
            Dim val As Object = obj.Histogram
            accessor.result = script.common.ObjectType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actionchannelhistogram = New action_channel_histogram(0)
        _actions.Add(actionchannelhistogram)
        Dim actiondocumenthistogram = New action_document_histogram(0)
        _actions.Add(actiondocumenthistogram)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Histogram"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Joins both subject ids with a single comma, channel id first and document id second,
            ' which is the same order the actions are registered in.
            Return PhotoshopChannelType.Id & "," & PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return ObjectType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.histogram"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "histogram"
        End Get
    End Property


End Class
