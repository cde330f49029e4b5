' Runs auto contrast on an art layer as a script step. Unlike the property readers, it yields no
' value. Its single action accepts only an art layer result, calls AutoContrast on that layer, and
' records an empty result so that the step still counts as resolved.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class AutoContrastResolver
    Inherits AbstractPhotoshopResolver

    Shared ReadOnly Property Id As String
        Get
            Return "photoshop.autocontrast"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AutoContrast"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "autocontrast"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' The action's result type is the empty type id, matching ResultTypeIds.
        Dim action0 = New action_artlayer_autocontrast(0)
        Me._actions.Add(action0)
    End Sub

    Public Class action_artlayer_autocontrast
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only an art layer result is accepted; other inputs never reach the AutoContrast
            ' call.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            ' The call acts on the layer object itself, and any value it returns is discarded.
            s.AutoContrast()
            ' An empty result still lets the step be marked resolved while carrying no value.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
