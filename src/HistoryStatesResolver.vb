' Exposes a document's HistoryStates property as a history-states element. The nested action
' accepts a preceding result only when its TypeId is the document id. It reads HistoryStates
' late-bound from the wrapped object and stores the value, wrapped by the history-states type, on
' the accessor. InitializeMetadata puts this single action in the inherited _actions list, and the
' type-id properties report the same document subject and history-states result that the action
' was built with.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HistoryStatesResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_document_historystates
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            ' The subject and result ids given here are the same ones that SubjectTypeIds and
            ' ResultTypeIds report below.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopHistoryStatesType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' This is bound at run time because obj is Object; a subject object without
            ' HistoryStates throws rather than producing an empty result.
            Dim val As Object = obj.HistoryStates
            accessor.result = PhotoshopHistoryStatesType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actiondocumenthistorystates = New action_document_historystates(0)
        _actions.Add(actiondocumenthistorystates)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HistoryStates"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopHistoryStatesType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.historystates"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id, so instance and static lookups yield the same string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "historystates"
        End Get
    End Property


End Class
