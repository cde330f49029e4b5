' Defines a script resolver named PsPointKind that, when called with no arguments on its subject
' type, yields a Result carrying only the PsPointKind type id. Its single nested action does the
' work: CanHandle accepts the call only when there are no arguments, and Execute then builds the
' tagged Result and stores it on the accessor. That type id is the same one the psCornerPoint and
' psSmoothPoint resolvers in this document use as their subject type.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes the class under the IElementResolver contract, so a
''' composition container can find it.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class PsPointKindResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Only one action is registered, and it receives attribute value 0. The constant resolvers
        ' in this document pass 128 here instead.
        Dim action = New action_noparam(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsPointKind"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPointKindType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This lowercase id is the prefix of the point-kind constants' ids, for example
            ' "photoshop.pspointkind.pscornerpoint".
            Return "photoshop.pspointkind"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pspointkind"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPointKindType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any argument count other than zero falls through to False, so this action never
            ' handles a call that has arguments.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            resultValue = New Result
            ' The Result gets a type id but no value. That id equals the SubjectTypeIds of the
            ' corner-point and smooth-point resolvers.
            resultValue.TypeId = PhotoshopPsPointKindType.Id

            accessor.result = (resultValue)
            ' The result and the resolved flag are set together, and the method returns the same
            ' object it stored.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
