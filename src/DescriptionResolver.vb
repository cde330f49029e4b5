' Exports a resolver whose single action reads the Description member from a PDF save-options
' subject. It returns that member as a string result. CanHandle accepts only when the previous
' step's result TypeId is the PDF save-options id. Execute wraps the value with StringType.Result,
' stores it on the accessor and marks it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class DescriptionResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()

    End Sub

    ''' <summary>
    ''' A single action with attributes 0, so the resolver reports one subject id and one result id.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_pdfsaveoptions_description(0)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Description"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result is a plain string type, not a Photoshop-specific type like the other
            ' readers here use.
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.description"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "description"
        End Get
    End Property

    Public Class action_pdfsaveoptions_description
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' An exact TypeId match on PDF save options; any other subject returns False.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' Description is read from the previous result's object when Execute runs.
            Dim b = a.Description
            ' StringType.Result wraps the value so the step's result carries the StringType id
            ' declared in ResultTypeIds.
            accessor.result = StringType.Result(b)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
