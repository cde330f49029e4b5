' Exposes the PDFCompatibility property of a Photoshop PDF save-options object as a script
' element, and the MEF Export attribute lets the host find it as an IElementResolver.
' InitializeMetadata registers the single action. The action's CanHandle accepts a step whose
' previous result is a PDF save-options value. Its Execute reads the property from that result's
' underlying object by late binding and wraps it as a PDF compatibility result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PDFCompatibilityResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_pdfsaveoptions_pdfcompatibility(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PDFCompatibility"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject and result ids match the ids the action passes to its base constructor,
            ' so the advertised signature agrees with what Execute produces.
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsPDFCompatibilityTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pdfcompatibility"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pdfcompatibility"
        End Get
    End Property

    Public Class action_pdfsaveoptions_pdfcompatibility
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, PhotoshopPsPDFCompatibilityTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's type id is checked. Arguments are not inspected, so any
            ' argument list passes this test.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' This is late-bound access on Object. If the object has no PDFCompatibility member,
            ' the call fails at run time.
            Dim res As Object = obj.PDFCompatibility
            accessor.result = PhotoshopPsPDFCompatibilityTypeType.Result(res)
            ' The value is stored on the accessor and also returned, so callers can read it from
            ' either place.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
