' Applies a border of a given width to a selection subject. The MEF-exported resolver registers
' one action and declares a single parameter, Width, with the Double type id. CanHandle accepts
' only a selection-typed previous result. Execute reads the width from the first parameter,
' removes quoting, parses it and calls SelectBorder on the selection object. It then returns the
' previous result unchanged.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class SelectBorderResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_selection_selectborder As ResolverActionAttributes = 0
        Dim a As New action_selection_selectborder(action_selection_selectborder)
        ' Declares the one parameter, named Width and typed as DoubleType.Id, which Execute reads
        ' as accessor.param1. The third constructor argument is False.
        Dim p_1 = New ElementResolverParameter("Width", DoubleType.Id, False)
        ' The parameter is attached to the action before the action is added to _actions.
        a.Add(p_1)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SelectBorder"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.selectborder"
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
            Return "selectborder"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_selection_selectborder : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' As with the other selection actions, only the previous result's type id decides
            ' whether this action runs.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The first parameter is converted to text with CStr and passed through
            ' ScriptUtils.UndoubleQuotes, so a quoted argument reaches Double.Parse as text. For
            ' example, an argument of 3 becomes a width of 3.0.
            Dim w = cyrevan.script.common.ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim obj = accessor.prev.result.Obj
            ' Double.Parse uses the invariant culture, so "2.5" parses as 2.5 whatever the
            ' machine's decimal separator. Non-numeric text throws FormatException.
            obj.SelectBorder(Double.Parse(w, CultureInfo.InvariantCulture))
            ' The selection is passed through as the step's result, so later elements act on the
            ' bordered selection.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
