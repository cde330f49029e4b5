''' <summary>
''' Returns the Title string of a document-info value, and MEF exports it as an IElementResolver.
''' InitializeMetadata registers one nested action. That action accepts only when the previous
''' step's result has the document-info type id. It then reads Title, wraps it as a string result
''' and flags the accessor resolved.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class TitleResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A single action, so document info is the only subject type served.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'method public String getTitle()
        Dim action As action_documentinfo_title = New action_documentinfo_title(0)
        _actions.Add(action)

    End Sub

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "Title"
        End Get

    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String

        Get
            Return PhotoshopDocumentInfoType.Id
        End Get

    End Property

    ''' <summary>
    ''' String result, which matches the StringType wrapping done in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String

        Get
            Return cyrevan.script.common.StringType.Id
        End Get

    End Property

    Public Shared ReadOnly Property Id As String

        Get
            Return "photoshop.title"
        End Get

    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "title"
        End Get

    End Property
    Public Class action_documentinfo_title
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, cyrevan.script.common.StringType.Id)
        End Sub

        ''' <summary>
        ''' Only a previous result typed as document info is accepted.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Takes the document-info object that CanHandle accepted, reads Title, wraps it as a
        ''' string, sets resolved and returns the wrapped value.
        ''' </summary>
        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.Title

            accessor.result = cyrevan.script.common.StringType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
