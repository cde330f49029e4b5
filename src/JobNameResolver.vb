' Resolves the JobName of a document-info subject to a string, through a MEF-exported resolver
' with a single action. CanHandle accepts the step when the previous result carries the
' document-info type id. Execute then reads JobName from that result's object and converts it with
' CStr. It wraps the string as a StringType result, stores it on the accessor and marks it
' resolved, and later steps continue from there.
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'<summary>
' JobName
'</summary>
<Export(GetType(IElementResolver))>
Public Class JobNameResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As ElementResolverAction
        ' Only one action is registered, which matches the single subject id that SubjectTypeIds
        ' returns.
        action = New action_documentinfo_jobname(0)
        _actions.add(action)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "JobName"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.jobname"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "jobname"
        End Get
    End Property

    Public Class action_documentinfo_jobname
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The test is an exact string comparison of type ids, so a subject of any other type
            ' is declined here.
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim documentinfo = accessor.prev.result.Obj
            Dim jobName = documentinfo.JobName
            ' CStr converts whatever JobName returns into a String before StringType.Result wraps
            ' it.
            accessor.result = StringType.Result(CStr(jobName))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
