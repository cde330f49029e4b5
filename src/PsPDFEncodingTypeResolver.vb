' Resolves the zero-argument name PsPDFEncodingType to a Result tagged with
' PhotoshopPsPDFEncodingTypeType.Id, taking PhotoshopType.Id as its subject. InitializeMetadata
' adds its single action. That action refuses any call with parameters and otherwise writes a
' value-less Result to the accessor.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' Exported through MEF under the IElementResolver contract, so a container can collect it along
''' with the other resolvers.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsPDFEncodingTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Attributes are None here, unlike the encoding constants such as psPDFJPEGHIGH, which use
        ' Global.
        Dim a_noparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(a_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsPDFEncodingType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPDFEncodingTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Every psPDFJPEG resolver Id begins with this string, for example
            ' photoshop.pspdfencodingtype.pspdfjpeglow.
            Return "photoshop.pspdfencodingtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pspdfencodingtype"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject PhotoshopType.Id and the result PhotoshopPsPDFEncodingTypeType.Id mirror
            ' the resolver's properties and must change with them.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPDFEncodingTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim result As Result = New Result()

            result.TypeId = PhotoshopPsPDFEncodingTypeType.Id

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
