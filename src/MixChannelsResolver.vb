' Exports, through MEF as an IElementResolver, a resolver that calls MixChannels on an art layer
' and produces no value. Unlike the property readers, its action takes two parameters:
' InitializeMetadata declares both and then adds the action to _actions. Execute reads the two
' arguments from the accessor, calls MixChannels on the object of the previous step's result, and
' returns an empty result. The call is made for its effect on the layer.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class MixChannelsResolver
    Inherits AbstractPhotoshopResolver

    'layer

    Public Shadows Class action_artlayer_mixchannels
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The result type is EmptyType, because this action performs a call and does not read
            ' a property.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Both arguments pass through ScriptUtils.UndoubleQuotes before they reach the layer
            ' call.
            Dim OutputChannels = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim Monochrome = ScriptUtils.UndoubleQuotes(accessor.param2)

            Dim sub_obj = accessor.prev.result.Obj
            ' The method is called before the result is set, so if this call throws, the accessor
            ' is left unresolved.
            sub_obj.MixChannels(OutputChannels, Monochrome)
            ' The empty result still gets resolved set to True, which marks the step as done even
            ' though it carries no value.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()

        'layer
        Dim action_artlayer_mixchannels = New action_artlayer_mixchannels(0)
        ' Both parameters are declared with ObjectType.Id and False as the third argument. Execute
        ' reads them as param1 and param2, so keep this order in step with those reads.
        action_artlayer_mixchannels.Add(New ElementResolverParameter("OutputChannels", ObjectType.Id, False))
        action_artlayer_mixchannels.Add(New ElementResolverParameter("Monochrome", ObjectType.Id, False))
        _actions.Add(action_artlayer_mixchannels)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MixChannels"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.mixchannels"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "mixchannels"
        End Get
    End Property

End Class
