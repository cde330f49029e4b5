' Copies either an art layer or a selection, registering one action per subject type, each with a
' Merge parameter. Both actions check accessor.Has0Params to choose between a bare Copy() and Copy
' with the Merge argument. They differ in how Merge is passed and in what they return. The art
' layer action passes the text unchanged and yields the empty result, while the selection action
' parses it with Boolean.Parse and yields the selection itself.
Option Explicit On
Option Strict Off

Imports cyrevan.script.common
Imports System
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class CopyResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_copy = New action_artlayer_copy(CType(0, ResolverActionAttributes))
        ' Merge is typed ObjectType, and the art layer action hands its argument on as a string.
        Dim resolverparameter_artlayer_copy_merge = New ElementResolverParameter("Merge", ObjectType.Id, False) : action_artlayer_copy.Add(resolverparameter_artlayer_copy_merge)
        _actions.Add(action_artlayer_copy)
        Dim action_selection_copy = New action_selection_copy(CType(0, ResolverActionAttributes))
        ' The selection's Merge parameter is registered the same way, but its Execute converts the
        ' argument to Boolean.
        Dim resolverparameter_selection_copy_merge = New ElementResolverParameter("Merge", ObjectType.Id, False) : action_selection_copy.Add(resolverparameter_selection_copy_merge)
        _actions.Add(action_selection_copy)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Copy"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Comma-separated, in the same order in which the two actions are added in
            ' InitializeMetadata.
            Return PhotoshopArtLayerType.Id + "," + _
            PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.copy"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "copy"
        End Get
    End Property

    Class action_artlayer_copy
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only art layer results; a selection result is taken by
            ' action_selection_copy.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Merge is read from param1 before the parameter count is checked, so this conversion
            ' runs even when Copy() is then called with no arguments.
            Dim merge As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim subject = accessor.prev.result.Obj
            ' With no arguments, Copy() is called bare; otherwise the merge text is passed as it
            ' stands, with no Boolean conversion.
            If (accessor.Has0Params) Then
                subject.Copy()
            Else
                subject.Copy(merge)
            End If
            ' Whichever branch runs, the step gives the empty result, matching EmptyType in this
            ' action's constructor.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' End Of Action

    Class action_selection_copy
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Unlike the art layer action, this one declares SubjectType.Id as its result,
            ' consistent with returning the selection.
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopSelectionType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The no-argument branch does not touch param1, so it cannot fail on a missing or
            ' malformed Merge value.
            If (accessor.Has0Params) Then
                Dim subject = accessor.prev.result.Obj
                subject.Copy()
                accessor.result = accessor.prev.result
                accessor.resolved = True

            Else
                Dim merge As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
                Dim subject = accessor.prev.result.Obj
                ' Boolean.Parse accepts only True or False, in any letter case and with
                ' surrounding white space. For example, "true" gives True, while "1" or "yes"
                ' throws a FormatException before Copy is called.
                subject.Copy(Boolean.Parse(merge))
                ' Both branches return the selection's own result, so the value of this step is
                ' the same selection it started with.
                accessor.result = accessor.prev.result
                accessor.resolved = True

            End If
            Return accessor.result
        End Function

    End Class ' End Of Action

End Class ' End of Reslver
