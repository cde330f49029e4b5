' Resolves a Kind value for six subject types: art layer, channel, path item, path point, path
' point info and text item. Each subject gets its own nested action, registered in
' InitializeMetadata. Every action's CanHandle checks the previous result's type id against its
' one subject id, and its Execute wraps Kind with the result type paired to that subject. Only the
' path-point-info action also writes: when the accessor is setting a value, it parses the incoming
' value to an integer and assigns it to Kind. The subject and result id lists must stay in step
' with the registered actions.
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'<summary>
' Kind
'</summary>
<Export(GetType(IElementResolver))>
Public Class KindResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As ElementResolverAction
        ' Six actions are added in this order, one per subject id in SubjectTypeIds. Each is
        ' constructed with attribute value 0.
        action = New action_artlayer_kind(0)
        _actions.add(action)
        action = New action_channel_kind(0)
        _actions.add(action)
        action = New action_pathitem_kind(0)
        _actions.add(action)
        action = New action_pathpoint_kind(0)
        _actions.add(action)
        action = New action_pathpointinfo_kind(0)
        _actions.add(action)
        action = New action_textitem_kind(0)
        _actions.add(action)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Kind"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Lists the six subject ids, joined by commas with no spaces and in the same order as
            ' the actions are registered.
            Return PhotoshopArtLayerType.Id + "," + _
                    PhotoshopChannelType.Id + "," + _
                    PhotoshopPathItemType.Id + "," + _
                    PhotoshopPathPointType.Id + "," + _
                    PhotoshopPathPointInfoType.Id + "," + _
                    PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Only five result ids appear for six subjects, because the path point and path point
            ' info actions both produce PhotoshopPsPointKindType.
            Return PhotoshopPsLayerKindType.Id + "," + _
                    PhotoshopPsChannelTypeType.Id + "," + _
                    PhotoshopPsPathKindType.Id + "," + _
                    PhotoshopPsPointKindType.Id + "," + _
                    PhotoshopPsTextTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.kind"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "kind"
        End Get
    End Property

    Public Class action_artlayer_kind
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This pairs art layers with the layer-kind result type. CanHandle and Execute below
            ' use the same two ids.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, PhotoshopPsLayerKindType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim artlayer = accessor.prev.result.Obj
            Dim kind = artlayer.Kind
            ' Wraps the art layer's Kind as a PhotoshopPsLayerKindType result.
            accessor.result = PhotoshopPsLayerKindType.Result(kind)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_channel_kind
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' For channels, Kind is reported as the channel-type result,
            ' PhotoshopPsChannelTypeType, not as a kind type.
            MyBase.New("channel", attributes, PhotoshopChannelType.Id, PhotoshopPsChannelTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopChannelType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim channel = accessor.prev.result.Obj
            Dim kind = channel.Kind
            ' Wraps the channel's Kind as a PhotoshopPsChannelTypeType result, matching the id
            ' given to the constructor.
            accessor.result = PhotoshopPsChannelTypeType.Result(kind)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_pathitem_kind
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, PhotoshopPsPathKindType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim pathitem = accessor.prev.result.Obj
            Dim kind = pathitem.Kind
            ' Wraps the path item's Kind as a PhotoshopPsPathKindType result.
            accessor.result = PhotoshopPsPathKindType.Result(kind)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_pathpoint_kind
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathpoint", attributes, PhotoshopPathPointType.Id, PhotoshopPsPointKindType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathPointType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim pathpoint = accessor.prev.result.Obj
            Dim kind = pathpoint.Kind
            ' Uses the same point-kind result type as the path point info action, so consumers see
            ' the same result id from either subject.
            accessor.result = PhotoshopPsPointKindType.Result(kind)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_pathpointinfo_kind
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Shares PhotoshopPsPointKindType with the path point action but is registered under
            ' its own subject id, so the two never compete in CanHandle.
            MyBase.New("pathpointinfo", attributes, PhotoshopPathPointInfoType.Id, PhotoshopPsPointKindType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathPointInfoType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' This is the only action in the file that writes. The accessor's isSettingValue flag
            ' chooses between assigning Kind and reading it.
            If accessor.isSettingValue Then
                Dim pathpointinfo = accessor.prev.result.Obj
                ' The incoming value goes through CStr and then Integer.Parse. For example, an
                ' AnyVal of 2 or "2" becomes the integer 2 before it is assigned. Text that is not
                ' an integer makes Integer.Parse throw, and Kind is left unchanged.
                pathpointinfo.Kind = Integer.Parse(CStr(accessor.value.AnyVal))
                ' After a write, the result is the previous step's result, the same path point
                ' info, rather than the new Kind. This lets further steps continue on that object.
                accessor.result = accessor.prev.result
                accessor.resolved = True
            Else
                Dim pathpointinfo = accessor.prev.result.Obj
                ' The read branch behaves like the path point action and wraps the current Kind as
                ' a point-kind result.
                Dim kind = pathpointinfo.Kind
                accessor.result = PhotoshopPsPointKindType.Result(kind)
                accessor.resolved = True
            End If
            Return accessor.result
        End Function
    End Class
    Public Class action_textitem_kind
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsTextTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim textitem = accessor.prev.result.Obj
            Dim kind = textitem.Kind
            ' For text items, Kind is wrapped as a PhotoshopPsTextTypeType result, the last of the
            ' five result ids.
            accessor.result = PhotoshopPsTextTypeType.Result(kind)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
