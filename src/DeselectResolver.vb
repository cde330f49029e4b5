' Exports a resolver that calls Deselect on a path item or a selection subject. Unlike the delete
' and desaturate resolvers, it hands back the previous step's result unchanged rather than an
' empty value. ResultTypeIds therefore reports SubjectType, and the same subject stays available
' to whatever step follows. InitializeMetadata registers one action per subject type. Each
' action's CanHandle accepts only its own type id.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class DeselectResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Adds the path item action before the selection action, the same order as the ids in
    ''' SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_pathitem_deselect(0)
        _actions.Add(a)
        Dim b As New action_selection_deselect(0)
        _actions.Add(b)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Deselect"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Comma-joined ids of both subject types, one for each action.
            Return PhotoshopPathItemType.Id + "," + PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' SubjectType is reported instead of a concrete type because the result is whichever
            ' subject came in.
            Return cyrevan.script.common.SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.deselect"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "deselect"
        End Get
    End Property

    Public Class action_pathitem_deselect
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, cyrevan.script.common.SubjectType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only a path item result. A selection result returns False here and is
            ' matched by the selection action.
            If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' Deselect changes the path item object in place. The object itself stays the previous
            ' step's result.
            a.Deselect()
            ' The previous result object is reused as this step's result, so its TypeId stays
            ' PhotoshopPathItemType.Id.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_selection_deselect
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, cyrevan.script.common.SubjectType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only a selection result and returns False for every other type id.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' Deselect is called on the selection object held by the previous result.
            a.Deselect()
            ' As with the path item action, the incoming selection result is passed through as the
            ' step's result rather than replaced.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
