' Defines a constant named psMonochromeTIFF in the PsPreviewType family, and the constant resolves
' to the integer 2. Its single action runs only when the call has no arguments, and it returns
' IntegerType.Result(2) after recording it on the accessor. The value sits between psNoPreview (1)
' and psEightBitTIFF (3), which share the same subject type id.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute makes the class available to composition as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psMonochromeTIFFResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action gets attribute value 128, as the other constant resolvers do.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psMonochromeTIFF"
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
            ' This id extends "photoshop.pspreviewtype" with ".psmonochrometiff", and TypeId
            ' returns the same text.
            Return "photoshop.pspreviewtype.psmonochrometiff"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Like the other value resolvers, this one uses the shared "constant" image key.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPreviewTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' A call that has arguments is refused.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The value is fixed at 2, and the other preview constants use 1 and 3, so none of
            ' them collide.
            resultValue = IntegerType.Result(2)

            accessor.result = (resultValue)
            ' The accessor receives the result and the resolved flag at the same time.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
