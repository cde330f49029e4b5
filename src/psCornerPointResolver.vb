' Defines a constant named psCornerPoint that hangs off the PsPointKind type and resolves to the
' integer 2. Its only action accepts a call with no arguments and answers with
' IntegerType.Result(2), stored on the accessor. The subject type id is the same one that
' PsPointKindResolver puts on its Result, and psSmoothPoint is the other constant under it, with
' value 1.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute makes the constant visible to composition as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psCornerPointResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Like every value resolver here, this action gets attribute value 128.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCornerPoint"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPointKindType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The string extends PsPointKindResolver's "photoshop.pspointkind" with
            ' ".pscornerpoint".
            Return "photoshop.pspointkind.pscornerpoint"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' "constant" is the image key shared with the other value resolvers.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPointKindType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a bare call without arguments is accepted.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The fixed value is 2. psSmoothPoint uses 1 under the same subject type.
            resultValue = IntegerType.Result(2)

            accessor.result = (resultValue)
            ' The accessor is flagged resolved once it holds the integer Result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
