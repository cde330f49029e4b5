' Exposes a SuppressWarnings element that reads the SuppressWarnings flag from Photoshop PDF open
' options produced by the preceding step and returns it as a boolean result. InitializeMetadata
' registers one nested action. CanHandle accepts only a PDF-open-options previous result, and
' Execute reads the flag, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' MEF Export lets composition discover this resolver as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class SuppressWarningsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_pdfopenoptions_suppresswarnings = _
            New action_pdfopenoptions_suppresswarnings(ResolverActionAttributes.None)
        _actions.Add(action_pdfopenoptions_suppresswarnings)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SuppressWarnings"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.suppresswarnings"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "suppresswarnings"
        End Get
    End Property

    Public Class action_pdfopenoptions_suppresswarnings
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids repeat SubjectTypeIds and ResultTypeIds above; keep them in
            ' step.
            MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Needs accessor.prev to be set; any other result type makes this action decline.
            If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' The flag is wrapped without conversion, and the same result object is both stored on
            ' the accessor and returned.
            Dim o = subject.SuppressWarnings
            accessor.result = BooleanType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
