' Exports a resolver that deletes an element of one of eight Photoshop object types and yields an
' empty result. InitializeMetadata registers one nested action per type. Each action's CanHandle
' accepts only when the previous step's result TypeId equals its own subject id. Each Execute
' calls Delete on that result's object, stores EmptyType.Result() on the accessor, sets resolved
' and returns the stored result. The actions are identical apart from the subject type and the
' name given to the base constructor. Adding a type therefore means a new action, a line in
' InitializeMetadata and an id in SubjectTypeIds.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class DeleteResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Each action is built with attributes 0. The order here matches the order of ids in
    ''' SubjectTypeIds: art layer, channel, color sampler, count item, layer comp, layer set,
    ''' notifier, path item.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_artlayer_delete(0)
        _actions.Add(a)
        Dim b As New action_channel_delete(0)
        _actions.Add(b)
        Dim c As New action_colorsampler_delete(0)
        _actions.Add(c)
        Dim d As New action_countitem_delete(0)
        _actions.Add(d)
        Dim e As New action_layercomp_delete(0)
        _actions.Add(e)
        Dim f As New action_layerset_delete(0)
        _actions.Add(f)
        Dim g As New action_notifier_delete(0)
        _actions.Add(g)
        Dim h As New action_pathitem_delete(0)
        _actions.Add(h)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Delete"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Eight ids joined with commas, one for each action registered in InitializeMetadata
            ' and in the same order.
            Return PhotoshopArtLayerType.Id + "," + PhotoshopChannelType.Id + "," + PhotoshopColorSamplerType.Id + "," + PhotoshopCountItemType.Id + "," + PhotoshopLayerCompType.Id + "," + PhotoshopLayerSetType.Id + "," + PhotoshopNotifierType.Id + "," + PhotoshopPathItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Every action ends in an empty value, so a single result id covers all eight.
            Return EmptyType.Id
        End Get
    End Property

    ''' <summary>
    ''' The shared id is what the instance TypeId returns.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.delete"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "delete"
        End Get
    End Property

    Public Class action_artlayer_delete
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor gets the action name, the attributes, the subject id it accepts
            ' and the result id it produces. These are the same two ids that CanHandle and Execute
            ' rely on.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' The match is exact equality on the previous result's TypeId. Any other type,
            ' including a layer set, returns False here.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' Delete is called on the previous result's object with no arguments. If it throws,
            ' the exception leaves Execute before the accessor's result or resolved flag is set.
            a.Delete()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_channel_delete
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("channel", attributes, PhotoshopChannelType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only a channel result. Each delete action tests a single type, so at most
            ' one of the eight can match a given result.
            If accessor.prev.result.TypeId = PhotoshopChannelType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            a.Delete()
            ' The deleted channel is not passed on. The step's result is an empty value, so
            ' nothing further can be resolved from it.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_colorsampler_delete
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("colorsampler", attributes, PhotoshopColorSamplerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only a color sampler result and returns False for every other type id.
            If accessor.prev.result.TypeId = PhotoshopColorSamplerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' Deletes the sampler held in the previous result's object. That object is read from
            ' accessor.prev.result.Obj, not from the scope or context arguments.
            a.Delete()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_countitem_delete
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("countitem", attributes, PhotoshopCountItemType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only a count item result; the comparison is a plain string equality on
            ' TypeId.
            If accessor.prev.result.TypeId = PhotoshopCountItemType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' The count item is removed through its own Delete call; no parameter is read from the
            ' accessor.
            a.Delete()
            ' Setting an EmptyType result before resolved means the accessor never reports
            ' resolved without a result in place.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_layercomp_delete
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only a layer comp result and returns False for every other type id.
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' Deletes the layer comp held by the previous result, then replaces the step's result
            ' with an empty value.
            a.Delete()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_layerset_delete
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only a layer set result. Art layers have their own action, so the two layer
            ' kinds never share a handler.
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' Delete is invoked on the layer set object itself, the same call the art layer action
            ' makes.
            a.Delete()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_notifier_delete
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("notifier", attributes, PhotoshopNotifierType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only a notifier result and returns False for every other type id.
            If accessor.prev.result.TypeId = PhotoshopNotifierType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' The notifier is deleted through its own Delete call; the resolver, scope and context
            ' arguments are not used.
            a.Delete()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_pathitem_delete
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only a path item result, the last of the eight subject types registered.
            If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' Deletes the path item held by the previous result. The same object type is also
            ' handled, for Deselect, by the DeselectResolver's path item action.
            a.Delete()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            ' Returns the empty result just stored on the accessor, so the return value and
            ' accessor.result are the same object.
            Return accessor.result
        End Function
    End Class

End Class
