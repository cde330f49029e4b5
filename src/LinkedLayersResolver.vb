' Reads the linked layers of an art layer or layer set and returns them as a generic object
' result. InitializeMetadata registers one action for each of the two subject kinds. Each action's
' CanHandle accepts only a previous result with its own type id. Execute then reads LinkedLayers
' from the wrapped object by late binding and wraps it with ObjectType.Result. Neither action has
' an assignment branch, so setting steps also just read.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LinkedLayersResolver
    Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Two actions, one per subject kind, listed in the same order as the ids in SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim artLayerAction As New action_artlayer_linkedlayers(ResolverActionAttributes.None)
        _actions.Add(artLayerAction)
        Dim layerSetAction As New action_layerset_linkedlayers(ResolverActionAttributes.None)
        _actions.Add(layerSetAction)
    End Sub


    Public Overrides ReadOnly Property [Name]() As String
        Get
            Return "LinkedLayers"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id + "," + PhotoshopLayerSetType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' ObjectType keeps the returned value as the wrapped object gives it, without
            ' converting it to a narrower script type.
            Return ObjectType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.linkedlayers"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property [ImageKeys]() As String
        Get
            Return "linkedlayers"
        End Get
    End Property


    REM ----------------------------------------------------------------------------------------------------
    REM Actions
    REM ----------------------------------------------------------------------------------------------------

    Public Class action_artlayer_linkedlayers
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The art layer action's ids match the first entry of SubjectTypeIds and the
            ' resolver's result id.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, ObjectType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound read: an object lacking LinkedLayers fails here at run time, before
            ' resolved is set.
            Dim result As Object = obj.LinkedLayers
            accessor.result = ObjectType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
    ''' <summary>
    ''' Layer set counterpart with identical logic. Keep the two Execute bodies in step when
    ''' changing either.
    ''' </summary>
    Public Class action_layerset_linkedlayers
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, ObjectType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' The value is passed to ObjectType.Result as returned, the same as for art layers.
            Dim result As Object = obj.LinkedLayers
            accessor.result = ObjectType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
