' Resolves the zero-argument constant psPDFJPEG2000MEDLOW to the integer 12, with
' PhotoshopPsPDFEncodingTypeType.Id as its subject. InitializeMetadata registers its one Global
' action. That action refuses access with parameters and otherwise records an IntegerType result
' on the accessor and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The MEF export attribute makes the class available as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPDFJPEG2000MEDLOWResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim a_noparam As New action_noparam(ResolverActionAttributes.Global)
        _actions.Add(a_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPDFJPEG2000MEDLOW"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPDFEncodingTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The dotted Id is the encoding type resolver's Id plus this constant's lowercase
            ' name.
            Return "photoshop.pspdfencodingtype.pspdfjpeg2000medlow"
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
            ' The subject and result ids here mirror the resolver's SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsPDFEncodingTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' This is false whenever the accessor carries parameters.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' The value sits between psPDFJPEG2000MED's 11 and psPDFJPEG2000LOW's 13.
            Dim result As Result = IntegerType.Result(12)

            accessor.result = result
            ' The accessor is flagged resolved only after result holds the value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
