' Defines a constant named psEightBitTIFF that belongs to the PsPreviewType type and resolves to
' the integer 3. One action, limited to calls with no arguments, produces IntegerType.Result(3)
' and stores it on the accessor. psMonochromeTIFF (2) and psNoPreview (1) are the other constants
' under the same subject type, so the three values stay distinct.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute exposes the constant as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psEightBitTIFFResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Attribute value 128 is passed here, the same value every constant resolver in this
        ' document uses.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psEightBitTIFF"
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
            ' The id is PsPreviewTypeResolver's "photoshop.pspreviewtype" plus ".pseightbittiff".
            Return "photoshop.pspreviewtype.pseightbittiff"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The image key "constant" is shared by all value resolvers.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPreviewTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any argument count other than zero returns False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The value is always 3, which is the highest of the three preview constants (3, 2,
            ' 1).
            resultValue = IntegerType.Result(3)

            accessor.result = (resultValue)
            ' The result is stored and marked resolved before Execute returns it.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
