' Defines a constant named psSmoothPoint under the PsPointKind subject type that resolves to the
' integer 1. The one registered action accepts a call with no arguments and returns
' IntegerType.Result(1) after placing it on the accessor. psCornerPoint shares the subject type
' with value 2, so the two point kinds never share an integer.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes the constant as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psSmoothPointResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Attribute value 128 matches the other value resolvers.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psSmoothPoint"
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
            ' This id extends "photoshop.pspointkind", the id of PsPointKindResolver, with
            ' ".pssmoothpoint".
            Return "photoshop.pspointkind.pssmoothpoint"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This resolver uses the common "constant" image key.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPointKindType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' CanHandle returns True only when there are zero arguments.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The value is always 1, while psCornerPoint is 2 under the same point-kind subject.
            resultValue = IntegerType.Result(1)

            accessor.result = (resultValue)
            ' The result and the resolved flag are set before the same object is returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
