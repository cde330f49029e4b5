' Exposes the Hue component of an HSB color as a double element, so it can chain after the HSB
' resolver, whose result type is this resolver's subject type. The nested action accepts only a
' preceding result typed as an HSB color. It reads Hue late-bound from the wrapped object, wraps
' it with DoubleType.Result and marks the accessor resolved. InitializeMetadata registers that
' single action in the inherited _actions list.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HueResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_hsbcolor_hue
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            MyBase.New("hsbcolor", attributes, PhotoshopHSBColorType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            ' A solid-color result does not match; only an HSB-color TypeId, such as the HSB
            ' resolver produces, is accepted.
            If accessor.prev.result.TypeId = PhotoshopHSBColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' This is a late-bound member read on an Object, and no range check or conversion is
            ' applied before wrapping.
            Dim val As Object = obj.Hue
            accessor.result = script.common.DoubleType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actionhsbcolorhue = New action_hsbcolor_hue(0)
        _actions.Add(actionhsbcolorhue)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Hue"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopHSBColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.hue"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "hue"
        End Get
    End Property


End Class
