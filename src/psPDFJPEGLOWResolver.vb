' Resolves psPDFJPEGLOW, taken with no arguments, to the integer 8 under the encoding type
' subject. Its one action carries Global attributes and is added in InitializeMetadata. The action
' refuses any parameters and otherwise stores an IntegerType result on the accessor before
' returning it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported through MEF under IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPDFJPEGLOWResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim a_noparam As New action_noparam(ResolverActionAttributes.Global)
        _actions.Add(a_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPDFJPEGLOW"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' All the psPDFJPEG resolvers share this subject type id.
            Return PhotoshopPsPDFEncodingTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspdfencodingtype.pspdfjpeglow"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPDFEncodingTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only bare references pass; any parameter list is declined.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' This is the highest plain JPEG value here, above MEDHIGH's 5 and HIGH's 4, and one
            ' below psPDFJPEG2000HIGH's 9.
            Dim result As Result = IntegerType.Result(8)

            accessor.result = result
            ' resolved is raised only once result holds the value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
