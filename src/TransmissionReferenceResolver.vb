' Reads the TransmissionReference text from a document-info object and returns it as a StringType
' result. The single action registered in InitializeMetadata accepts only a previous result whose
' type id is the document-info id. Its Execute fetches the property by late binding, converts it
' with CStr, and records the wrapped string and the resolved flag on the accessor.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class TransmissionReferenceResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_documentinfo_transmissionreference(ResolverActionAttributes.None))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "TransmissionReference"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result is declared as StringType, which matches the CStr conversion in Execute.
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.transmissionreference"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "transmissionreference"
        End Get
    End Property

    Public Class action_documentinfo_transmissionreference
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            ' The previous result's type id is the only test, so Execute assumes the wrapped
            ' object really exposes TransmissionReference.
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim xx As Object = accessor.prev.result.Obj
            ' The property is read by late binding on an Object. A missing member surfaces as
            ' MissingMemberException at run time.
            Dim result As Object = xx.TransmissionReference

            ' CStr applies Visual Basic's conversion rules to the Object value, so a non-string
            ' value such as the number 5 would become "5" before wrapping.
            accessor.result = StringType.Result(CStr(result))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
