' Reads a layer comp's boolean Appearance value and exposes it as a resolvable script element. The
' MEF-exported resolver accepts only PhotoshopLayerCompType subjects, declares a boolean result,
' and registers a single action in InitializeMetadata. That action matches when the previous
' result carries the layer-comp TypeId. It then reads Appearance from its object by late binding
' and wraps it in BooleanType.Result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class AppearanceResolver : Inherits AbstractPhotoshopResolver

    #Region "IElementResolver"
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Appearance"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopLayerCompType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property
    #End Region

    #Region "IScriptableElement"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.appearance"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "appearance"
        End Get
    End Property
    #End Region

    #Region "Metadata Actions"
    Protected Overrides Sub InitializeMetadata()
        ' Registers the sole action in _actions, the list this method fills.
        Dim action_layercomp_appearance As New action_layercomp_appearance(0)
        _actions.Add(action_layercomp_appearance)
    End Sub

    Public Class action_layercomp_appearance : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, BooleanType.Id)
        End Sub

        Public Overloads Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                                      ByVal scope As Scope, _
                                                      ByVal context As ElementContext, _
                                                      ByVal accessor As ElementAccessor) As Boolean
            ' Rejects any previous result not typed as a layer comp, so Execute never reads
            ' Appearance on other objects.
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, _
                                          scope As Scope, _
                                          context As ElementContext, _
                                          accessor As ElementAccessor) As Object
            Dim layerCompObj As Object = accessor.prev.result.Obj
            ' Appearance is read by late binding on the runtime object, and an object without that
            ' member raises MissingMemberException.
            Dim value As Object = layerCompObj.Appearance
            accessor.result = BooleanType.Result(value)
            ' The accessor holds both the result and the resolved flag, and Execute also returns
            ' that result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    #End Region
End Class
