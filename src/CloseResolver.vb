' Implements Document.Close for scripts: it closes the Photoshop document produced by the previous
' step, with an optional save choice. InitializeMetadata registers one action and declares its
' single parameter, "Saving". Execute calls Close with or without an argument, depending on
' whether that parameter was supplied, and in both cases returns the empty result rather than the
' document.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class CloseResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'Document.Close([SaveOptions])
        Dim action_document_close = New action_document_close(0)
        ' The parameter is named Saving and typed as a general object; Execute reads it through
        ' accessor.hasParam1 and accessor.param1.
        Dim param1 = New ElementResolverParameter("Saving", ObjectType.Id, False)
        action_document_close.Add(param1)
        Me._actions.Add(action_document_close)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Close"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.close"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "close"
        End Get
    End Property

    'COLLECTION OF METHODS

    Public Class action_document_close
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only a Document type id on the previous result selects this action.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            If accessor.hasParam1 Then
                ' The argument text goes through UndoubleQuotes and must then parse as an Integer,
                ' which is passed to Close; Integer.Parse throws on text such as "yes", and
                ' nothing here catches it.
                Dim param1 = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim obj = accessor.prev.result.Obj
                obj.Close(Integer.Parse(param1))

                accessor.result = Result.Empty
            Else
                Dim obj = accessor.prev.result.Obj
                ' Without the argument, Close is called with none, which leaves any save choice to
                ' Photoshop.
                obj.Close()

                accessor.result = Result.Empty
            End If
            ' resolved is set after either branch, so the accessor carries Result.Empty whichever
            ' form of Close ran.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class
