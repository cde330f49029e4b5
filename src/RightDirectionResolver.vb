' Gets or sets the RightDirection member of path point and path point info objects within a script
' chain. Two actions are registered, each accepting only a previous result of its own type, and
' their Execute bodies are the same. When the accessor is assigning a value, the new value is
' written by late binding and the chain keeps the previous result. Otherwise the member is read
' and wrapped as a general object result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class RightDirectionResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        Dim a0 As New action_pathpoint_rightdirection(ResolverActionAttributes.None)
        _actions.Add(a0)

        Dim a1 As New action_pathpointinfo_rightdirection(ResolverActionAttributes.None)
        _actions.Add(a1)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "RightDirection"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The two accepted subject type ids, joined with a comma.
            Return PhotoshopPathPointType.Id & "," & PhotoshopPathPointInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return ObjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.rightdirection"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return RightDirectionResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "rightdirection"
        End Get
    End Property

    Public Class action_pathpoint_rightdirection
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathpoint", attributes, PhotoshopPathPointType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathPointType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, _
                                         context As ElementContext, accessor As ElementAccessor) As Object

            ' isSettingValue selects assignment over reading; both branches set resolved.
            If accessor.isSettingValue Then
                Dim score As Object = accessor.prev.result.Obj
                ' AnyVal is handed to the COM object as is, with no type check here.
                score.RightDirection = accessor.value.AnyVal
                ' The step's result stays the previous result, so it is still the path point
                ' itself rather than the value written.
                accessor.result = accessor.prev.result
                accessor.resolved = True
            Else
                Dim score As Object = accessor.prev.result.Obj
                ' Read by late binding; whatever comes back is wrapped as an object result without
                ' conversion.
                Dim rightdirection As Object = score.RightDirection
                accessor.result = ObjectType.Result(rightdirection)
                accessor.resolved = True
            End If

            Return accessor.result
        End Function
    End Class

    Public Class action_pathpointinfo_rightdirection
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathpointinfo", attributes, PhotoshopPathPointInfoType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathPointInfoType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, _
                                         context As ElementContext, accessor As ElementAccessor) As Object

            ' Same get/set logic as the path point action, applied to a path point info object.
            If accessor.isSettingValue Then
                Dim score As Object = accessor.prev.result.Obj
                score.RightDirection = accessor.value.AnyVal
                ' As above, the step's result stays the path point info object after the write.
                accessor.result = accessor.prev.result
                accessor.resolved = True
            Else
                Dim score As Object = accessor.prev.result.Obj
                Dim rightdirection As Object = score.RightDirection
                accessor.result = ObjectType.Result(rightdirection)
                accessor.resolved = True
            End If

            Return accessor.result
        End Function
    End Class

End Class
