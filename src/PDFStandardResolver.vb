' Reads the PDFStandard setting from a Photoshop PDF save-options object and returns it as a PDF
' standard type result. The MEF Export makes the resolver discoverable as an IElementResolver. The
' single action registered in InitializeMetadata handles a step only when the previous result
' carries the PDF save-options type id. It then takes that result's object, reads the property by
' late binding and marks the accessor resolved.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PDFStandardResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_pdfsaveoptions_pdfstandard(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PDFStandard"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsPDFStandardTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pdfstandard"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pdfstandard"
        End Get
    End Property

    Public Class action_pdfsaveoptions_pdfstandard
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, PhotoshopPsPDFStandardTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The match depends only on the previous result's type id; parameters play no part.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' The property is fetched through late binding on Object, so a missing member throws
            ' at run time.
            Dim res As Object = obj.PDFStandard
            accessor.result = PhotoshopPsPDFStandardTypeType.Result(res)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
