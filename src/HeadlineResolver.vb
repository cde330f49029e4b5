' Exposes the Headline of a document info object as a string script element, through one nested
' action. The action accepts only when the previous element's result carries the document info
' type id. It then reads Headline from that result's object, converts it with CStr, wraps it with
' StringType.Result and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HeadlineResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        Dim documentinfo As New action_documentinfo_headline(0)

        _actions.Add(documentinfo)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Headline"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    ''' <summary>
    ''' String result id. Execute converts with CStr before calling StringType.Result, so the value
    ''' handed over is typed String.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String

        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.headline"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "headline"
        End Get
    End Property


    Public Class action_documentinfo_headline
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any subject other than document info makes CanHandle return False. A missing
            ' previous result fails on the dereference here.
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.Headline
' CStr turns the property value into a String first. A value that Visual Basic cannot convert to
' String throws InvalidCastException here, before anything is stored.
accessor.result = StringType.Result(CStr(___res))
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
