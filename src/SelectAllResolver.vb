' Selects everything in a selection subject and hands the same selection back for further
' chaining. The MEF-exported resolver registers one action. That action's CanHandle accepts only a
' previous result typed as a selection. Execute calls SelectAll on that result's object, then
' reuses the previous result as its own. Because the subject itself is returned, ResultTypeIds
' reports the generic SubjectType id.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class SelectAllResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_selection_selectall As ResolverActionAttributes = 0
        ' A single action, with an attributes value of zero, is registered, and it takes no
        ' parameters.
        Dim a As New action_selection_selectall(action_selection_selectall)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SelectAll"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return SubjectType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.selectall"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
#End Region

#Region "Actionbar"
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "selectall"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_selection_selectall : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a selection-typed previous result is accepted. Execute relies on this before
            ' calling SelectAll on the object.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' The call runs before the result is set, so the returned selection is the same object
            ' that was just changed.
            obj.SelectAll()
            ' No new value is produced. The previous result passes through unchanged so the next
            ' element operates on the same selection.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
