' Runs RevealAll on a Photoshop document object and produces an empty script result, for a call
' made for its effect rather than a value. The class is exported through MEF as an
' IElementResolver. Its single action accepts a prior result of the document type, invokes the
' method through late binding and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' resolves <revealall> content of document to EmptyType.result.result
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))>
Public Class RevealAllResolver
    Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()

        'document.revealall as PSEmptyType
        Dim action4 As New action_document_revealall(ResolverActionAttributes.None) ' first action added needs to be the super or most general
        _actions.Add(action4) ' actions added later are usually more specific

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "RevealAll"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Only documents are subjects; ResultTypeIds reports the empty type because no value
            ' is passed on.
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.revealall"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "revealall"
        End Get
    End Property

    ''' <summary>
    ''' document.revealall
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_document_revealall
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The result id is EmptyType, matching what Execute stores.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Requires a previous result and accepts it only when its TypeId equals the document
            ' type id.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' document.revealall
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' Called for its effect on the document. An exception raises out of Execute before
            ' resolved is set.
            obj.RevealAll() 'returns NULL

            ' EmptyType.Result takes no value, so an empty result is stored whatever RevealAll
            ' did.
            accessor.result = EmptyType.Result()
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

End Class
