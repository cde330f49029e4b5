' Exports, through MEF as an IElementResolver, a resolver named Model that reads the Model
' property of a solid color and returns it as a color model result. InitializeMetadata creates the
' one nested action and adds it to _actions. The action accepts a step only when the previous
' step's result has the solid color type id. It then reads Model from that result's object and
' stores the wrapped value on the accessor with resolved set to True.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ModelResolver
    Inherits AbstractPhotoshopResolver

    'solidcolor

    Public Shadows Class action_solidcolor_model
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result type ids given here match SubjectTypeIds and ResultTypeIds
            ' below.
            MyBase.New("solidcolor", attributes, PhotoshopSolidColorType.Id, PhotoshopPsColorModelType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only this single type id is accepted; results of any other type are left to other
            ' actions.
            If accessor.prev.result.TypeId = PhotoshopSolidColorType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sub_obj = accessor.prev.result.Obj
            Dim sub_result = sub_obj.Model
            ' The color model value is wrapped by PhotoshopPsColorModelType.Result, so later steps
            ' get the declared result type and not the raw property.
            accessor.result = PhotoshopPsColorModelType.Result(sub_result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()

        'solidcolor
        Dim action_solidcolor_model = New action_solidcolor_model(0)
        ' Zero is passed as the ResolverActionAttributes value.
        _actions.Add(action_solidcolor_model)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Model"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSolidColorType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsColorModelType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.model"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "model"
        End Get
    End Property

End Class
