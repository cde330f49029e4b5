' Exposes the Anchor property of path points and of path point info objects as an element that
' scripts can read and write. InitializeMetadata registers two nested actions, one per subject
' type, and each checks the previous result's type id in CanHandle. Execute branches on
' accessor.isSettingValue: a set writes the supplied value onto the subject, and a get wraps the
' current Anchor with ObjectType.Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class AnchorResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.anchor"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_pathpoint_anchor(0))
        _actions.Add(New action_pathpointinfo_anchor(0))
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Anchor"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return _
                PhotoshopPathPointType.Id _
                & "," & PhotoshopPathPointInfoType.Id
        End Get
    End Property
    ''' <summary>
    ''' Results are wrapped by ObjectType, so the declared result type is the generic object id
    ''' rather than a specific point type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return _
                ObjectType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "anchor"
        End Get
    End Property

    Public Class action_pathpoint_anchor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathpoint", attributes, PhotoshopPathPointType.Id, ObjectType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathPointType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Set path: accessor.value.anyVal carries the assigned value, which is written late
            ' bound onto the subject's Anchor.
            If accessor.isSettingValue Then
                Dim subject As Object = accessor.prev.result.obj
                subject.Anchor = accessor.value.anyVal
                ' After a set, the result is the previous result itself, not the assigned value,
                ' so the chain carries on with the same path point.
                accessor.result = accessor.prev.result
                accessor.resolved = True
            Else
                Dim subject As Object = accessor.prev.result.obj
                ' Get path: the current Anchor is read late bound and wrapped by
                ' ObjectType.Result.
                Dim value As Object = subject.Anchor
                accessor.result = ObjectType.Result(value)
                accessor.resolved = True
            End If
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' Same set and get logic as action_pathpoint_anchor, but keyed "pathpointinfo" and matching
    ''' only PhotoshopPathPointInfoType.Id.
    ''' </summary>
    Public Class action_pathpointinfo_anchor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathpointinfo", attributes, PhotoshopPathPointInfoType.Id, ObjectType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathPointInfoType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            If accessor.isSettingValue Then
                Dim subject As Object = accessor.prev.result.obj
                subject.Anchor = accessor.value.anyVal
                ' As in the path point action, a set hands back the previous result, so later
                ' steps still see the info object.
                accessor.result = accessor.prev.result
                accessor.resolved = True
            Else
                Dim subject As Object = accessor.prev.result.obj
                Dim value As Object = subject.Anchor
                accessor.result = ObjectType.Result(value)
                accessor.resolved = True
            End If
            Return accessor.result
        End Function
    End Class

End Class
