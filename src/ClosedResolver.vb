' Exposes the Closed flag of Photoshop sub-path objects, covering both SubPathInfo and
' SubPathItem. Two nested actions are registered, and each is selected by the type id of the
' previous chain result. The SubPathInfo action either reads or assigns the flag, deciding by
' accessor.isSettingValue, while the SubPathItem action only reads it. A read returns a Boolean
' result; an assignment returns the sub-path object itself.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ClosedResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_subpathinfo_closed = New action_subpathinfo_closed(0)
        MyBase._actions.Add(action_subpathinfo_closed)
        Dim action_subpathitem_closed = New action_subpathitem_closed(0)
        MyBase._actions.Add(action_subpathitem_closed)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Closed"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Both subject ids are listed, comma-separated, because one resolver serves both
            ' sub-path kinds.
            Return PhotoshopSubPathInfoType.Id + "," + PhotoshopSubPathItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.closed"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "closed"
        End Get
    End Property

    'COLLECTION OF METHODS
    Public Class action_subpathinfo_closed
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The action is keyed "subpathinfo", takes a SubPathInfo subject and yields a Boolean
            ' result for reads.
            MyBase.New("subpathinfo", attributes, PhotoshopSubPathInfoType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSubPathInfoType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            ' isSettingValue is true when the script assigns to Closed; the new value is then read
            ' from accessor.value.
            If accessor.isSettingValue Then
                Dim obj = accessor.prev.result.Obj
                ' AnyVal goes through Boolean.Parse, so text reading "true" or "False" works,
                ' while "1" or "yes" raises a FormatException that is not caught here.
                obj.Closed = Boolean.Parse(accessor.value.AnyVal)

                ' An assignment yields the previous result, the same sub-path object with its type
                ' id, rather than a Boolean.
                accessor.result = accessor.prev.result
                accessor.resolved = True
            Else
                Dim obj = accessor.prev.result.Obj
                ' A read fetches Closed by late binding and wraps it as a Boolean below.
                Dim val = obj.Closed

                accessor.result = BooleanType.Result(val)
                accessor.resolved = True
            End If

            Return accessor.result
        End Function
    End Class

    Public Class action_subpathitem_closed
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("subpathitem", attributes, PhotoshopSubPathItemType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only a SubPathItem type id on the previous result selects this action.
            If accessor.prev.result.TypeId = PhotoshopSubPathItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            ' This action has no isSettingValue branch, so it reads Closed even when the script
            ' assigns to it.
            Dim obj = accessor.prev.result.Obj
            Dim val = obj.Closed

            ' The flag is wrapped as a Boolean result, matching the read path of the SubPathInfo
            ' action.
            accessor.result = BooleanType.Result(val)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class
