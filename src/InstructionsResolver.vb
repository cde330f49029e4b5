' Resolves "Instructions" on a Photoshop document-info value, the kind of result the Info resolver
' produces, so a chain can step from a document to its info and then to this string. Its one
' action reads Instructions from the previous result and wraps it as a string result, and the
' resolver is exported through MEF as an IElementResolver.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class InstructionsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim a0 = New action_documentinfo_instructions(0)
        _actions.Add(a0)

    End Sub

    Class action_documentinfo_instructions
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Execute does not repeat the type test, so it depends on CanHandle having accepted the
        ''' previous result; it marks the accessor resolved and returns the same wrapped value it
        ''' stored there.
        ''' </summary>
        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Instructions
            accessor.result = StringType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class


    Public Overrides ReadOnly Property Name As String
        Get
            Return "Instructions"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property
    ''' <summary>
    ''' Shared so callers can get the identifier without an instance; TypeId returns this same
    ''' string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.instructions"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "instructions"
        End Get
    End Property

End Class
