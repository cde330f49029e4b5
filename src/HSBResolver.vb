' Exposes the HSB property of a solid-color value as an HSB-color element. The nested action
' accepts only a preceding result whose TypeId is the solid-color id, reads HSB from that result's
' object at run time and stores the wrapped value on the accessor. InitializeMetadata registers
' this single action in the inherited _actions list. The Export attribute lets MEF discover the
' class through the IElementResolver contract.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HSBResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_solidcolor_hsb
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            MyBase.New("solidcolor", attributes, PhotoshopSolidColorType.Id, PhotoshopHSBColorType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            ' The test is exact string equality on the previous result's TypeId, so any other
            ' subject type, including an HSB color, makes the action decline.
            If accessor.prev.result.TypeId = PhotoshopSolidColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' obj is declared Object, so HSB is bound late at run time; an object without that
            ' member raises an exception here instead of yielding Nothing.
            Dim val As Object = obj.HSB
            accessor.result = PhotoshopHSBColorType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actionsolidcolorhsb = New action_solidcolor_hsb(0)
        _actions.Add(actionsolidcolorhsb)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HSB"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopSolidColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopHSBColorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.hsb"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "hsb"
        End Get
    End Property


End Class
