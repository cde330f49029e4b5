' Defines a constant named psNoPreview under the PsPreviewType subject type that resolves to the
' integer 1. Its one action matches a call with no arguments and answers with
' IntegerType.Result(1), kept on the accessor. The value is the lowest of the three preview
' constants here; the other two are psMonochromeTIFF (2) and psEightBitTIFF (3).
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute registers the constant as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psNoPreviewResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Attribute value 128 is used here, the value the constant resolvers share.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNoPreview"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPreviewTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id is "photoshop.pspreviewtype" plus ".psnopreview".
            Return "photoshop.pspreviewtype.psnopreview"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The image key "constant" is the same for every value resolver in this document.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPreviewTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' CanHandle accepts only zero arguments.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The value 1 is constant and distinct from 2 and 3 used by the other preview
            ' constants.
            resultValue = IntegerType.Result(1)

            accessor.result = (resultValue)
            ' The stored result is flagged resolved and then returned unchanged.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
