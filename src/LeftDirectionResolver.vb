' Exposes the left direction of a path point or path point info object to scripts, for both
' reading and assignment. The Export attribute offers the class as an IElementResolver.
' InitializeMetadata registers one action per subject kind. At run time, each action's CanHandle
' picks it by the type id of the previous step's result. Execute then reads or writes
' LeftDirection on that result's wrapped object through late binding, so the member is looked up
' only when the script runs.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

''' <summary>
''' Exporting under the interface type rather than the class lets a composition container that
''' imports IElementResolver gather this resolver together with the others.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class LeftDirectionResolver
    Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Both actions go into the same list. Each accepts only its own previous-result type id, so
    ''' the two do not compete as long as those ids differ.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim pathPointAction As New action_pathpoint_leftdirection(ResolverActionAttributes.None)
        _actions.Add(pathPointAction)
        Dim pathPointInfoAction As New action_pathpointinfo_leftdirection(ResolverActionAttributes.None)
        _actions.Add(pathPointInfoAction)
    End Sub


    Public Overrides ReadOnly Property [Name]() As String
        Get
            Return "LeftDirection"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Comma-joined subject ids, one per action registered in InitializeMetadata, in the
            ' same order.
            Return PhotoshopPathPointType.Id + "," + PhotoshopPathPointInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return ObjectType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.leftdirection"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property [ImageKeys]() As String
        Get
            Return "leftdirection"
        End Get
    End Property


    REM ----------------------------------------------------------------------------------------------------
    REM Actions
    REM ----------------------------------------------------------------------------------------------------

    Public Class action_pathpoint_leftdirection
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids passed here are the same ones the resolver reports in
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("pathpoint", attributes, PhotoshopPathPointType.Id, ObjectType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathPointType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Assignment branch: the new value's AnyVal is written to the point. The step's result
            ' stays the point itself rather than the assigned value.
            If accessor.isSettingValue Then
                Dim obj As Object = accessor.prev.result.Obj
                ' If the wrapped object has no writable LeftDirection, late binding throws here at
                ' run time, and resolved is never set.
                obj.LeftDirection = accessor.value.AnyVal
                accessor.result = accessor.prev.result
                accessor.resolved = True
            Else
                Dim obj As Object = accessor.prev.result.Obj
                ' Read branch: the late-bound value is wrapped by ObjectType.Result as it is,
                ' whatever type the wrapped object hands back.
                Dim result As Object = obj.LeftDirection
                accessor.result = ObjectType.Result(result)
                accessor.resolved = True
            End If

            Return accessor.result
        End Function

    End Class
    ''' <summary>
    ''' Same read and assign logic as the path point action, chosen when the previous result carries
    ''' the path point info type id. Keep the two Execute bodies in step when changing either.
    ''' </summary>
    Public Class action_pathpointinfo_leftdirection
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathpointinfo", attributes, PhotoshopPathPointInfoType.Id, ObjectType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathPointInfoType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            If accessor.isSettingValue Then
                Dim obj As Object = accessor.prev.result.Obj
                obj.LeftDirection = accessor.value.AnyVal
                accessor.result = accessor.prev.result
                accessor.resolved = True
            Else
                Dim obj As Object = accessor.prev.result.Obj
                Dim result As Object = obj.LeftDirection
                accessor.result = ObjectType.Result(result)
                accessor.resolved = True
            End If

            Return accessor.result
        End Function

    End Class

End Class
