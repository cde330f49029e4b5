' Reads the Snapshot flag from an object whose previous result is typed PhotoshopHistoryStateType
' and returns it as a BooleanType result. InitializeMetadata registers one action with no
' parameters, so the accessor's parameter values are never read. CanHandle gates on the previous
' result's TypeId, and Execute reads the flag, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class SnapshotResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_historystate_snapshot
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("historystate", attributes, PhotoshopHistoryStateType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type id is compared; the resolver, scope and context arguments play no part
            ' in the decision.
            If accessor.prev.result.TypeId = PhotoshopHistoryStateType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim obj = accessor.prev.result.Obj
            Dim ret = obj.Snapshot
            ' The value read from Snapshot is wrapped as BooleanType, matching the result type id
            ' given to the base constructor and returned by ResultTypeIds.
            accessor.result = BooleanType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_historystate_snapshot = New action_historystate_snapshot(Nothing)
        _actions.Add(action_historystate_snapshot)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Snapshot"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopHistoryStateType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.snapshot"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "snapshot"
        End Get
    End Property
End Class
