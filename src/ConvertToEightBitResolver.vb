' Reads the ConvertToEightBit flag of PDF save options and returns it as a boolean result through
' one exported resolver action. InitializeMetadata registers that action. CanHandle accepts only a
' previous result of the PDF save options type, and Execute reads the flag from that result's
' object and stores it on the accessor. There is no assignment branch, so the step only reads the
' flag.
Option Explicit On
Option Strict Off

Imports cyrevan.script.common
Imports System
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class ConvertToEightBitResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' This is the sole action, created with attribute value 0; its subject and result types
        ' repeat SubjectTypeIds and ResultTypeIds.
        Dim action_pdfsaveoptions_converttoeightbit = New action_pdfsaveoptions_converttoeightbit(CType(0, ResolverActionAttributes))
        _actions.Add(action_pdfsaveoptions_converttoeightbit)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ConvertToEightBit"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.converttoeightbit"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "converttoeightbit"
        End Get
    End Property

    Class action_pdfsaveoptions_converttoeightbit
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a PDF save options result is accepted; for example, a document or a text item
            ' gives False.
            If (accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' ConvertToEightBit is read as a property, not called as a method, and its value goes
            ' to BooleanType.Result without CBool.
            Dim result = subject.ConvertToEightBit
            accessor.result = BooleanType.Result(result)
            ' resolved is set after the result is stored, and the returned object is
            ' accessor.result itself.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' End Of Action

End Class ' End of Reslver
