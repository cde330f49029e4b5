' Steps from a Photoshop presentation-options object to its PDFFileOptions value, exported through
' MEF as an IElementResolver. The single action accepts a previous result of presentation-options
' type, reads the property by late binding and wraps it as a PDF save-options result. That result
' type is the subject the PDFCompatibility and PDFStandard resolvers accept, so a chain can
' continue from here into either of them.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PDFFileOptionsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_presentationoptions_pdffileoptions(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PDFFileOptions"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPresentationOptionsType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pdffileoptions"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pdffileoptions"
        End Get
    End Property

    Public Class action_presentationoptions_pdffileoptions
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("presentationoptions", attributes, PhotoshopPresentationOptionsType.Id, PhotoshopPDFSaveOptionsType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The test uses only the type id of the previous step's result; any arguments on the
            ' call are ignored.
            If accessor.prev.result.TypeId = PhotoshopPresentationOptionsType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound read: a missing member on the underlying object throws at run time
            ' instead of returning a value.
            Dim res As Object = obj.PDFFileOptions
            ' Wrapping with the PDF save-options type is what lets later actions whose CanHandle
            ' checks that id pick this value up.
            accessor.result = PhotoshopPDFSaveOptionsType.Result(res)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
