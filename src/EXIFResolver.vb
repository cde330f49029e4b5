' Adds one action, exported through MEF as an IElementResolver, that reads the EXIF property of a
' Photoshop document-info object and returns it as a generic object result. The action takes no
' parameters and only accepts a step whose previous result has the document-info type id. Execute
' reads EXIF from that previous result's object, stores it on the accessor and marks the accessor
' resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class EXIFResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action is built with no parameters, so a script calls EXIF with nothing in brackets.
        Dim ACTION_documentinfo_exif As New action_documentinfo_exif(ResolverActionAttributes.None)
        _actions.Add(ACTION_documentinfo_exif)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "EXIF"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return ObjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.exif"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "exif"
        End Get
    End Property

    Public Class action_documentinfo_exif
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The previous step's result type id decides this, so EXIF applies only after a step
            ' that produced document info.
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim documentinfo = accessor.prev.result.Obj
            ' The value is wrapped as ObjectType without any conversion, so later steps get
            ' whatever the document info holds for EXIF.
            Dim _exif As Object = documentinfo.EXIF
            accessor.result = ObjectType.Result(_exif)
            ' Setting resolved records that this step produced its result.
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class
End Class
