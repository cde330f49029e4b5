' Resolves the parameterless name psAbsolute, applied to a value typed
' PhotoshopPsAdjustmentReferenceType.Id, to the fixed integer 2. MEF exports the class as an
' IElementResolver. InitializeMetadata registers its single action, whose Execute builds the
' IntegerType result without reading scope, context or any earlier value.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class psAbsoluteResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject id is the result type of PsAdjustmentReferenceResolver, which lets
            ' psAbsolute follow that resolver. The result id matches ResultTypeIds below.
            MyBase.New("noparam", attributes, PhotoshopPsAdjustmentReferenceType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the bare name is accepted; psAbsolute with parameters is refused.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' This is a fixed value. psRelativeResolver gives 1 under the same subject, so the two
            ' names stay distinct as 2 and 1. psTopCenter also yields 2, but under a different
            ' subject.
            Dim r As Result = cyrevan.script.common.IntegerType.Result(2)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The action is flagged IsConstant, whereas the parent type resolvers pass 0. Execute
        ' indeed returns 2 on every call.
        Dim act = New action_noparam(ResolverActionAttributes.IsConstant)
        _actions.Add(act)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psAbsolute"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsAdjustmentReferenceType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The dotted id nests this name under photoshop.psadjustmentreference, the Id of the
            ' parent type resolver.
            Return "photoshop.psadjustmentreference.psabsolute"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Each fixed-value resolver here returns the shared key constant, while the type
            ' resolvers use their own names.
            Return "constant"
        End Get
    End Property

End Class
