' Adds one action, exported through MEF as an IElementResolver, that expands a Photoshop selection
' by a numeric amount. The action takes one By parameter, and CanHandle only accepts a step whose
' previous result is a selection. Execute converts By to a double and calls Expand on the
' selection object. It then hands back the same incoming result, so the expanded selection passes
' to the next step.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ExpandResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ACTION_selection_expand As New action_selection_expand(ResolverActionAttributes.None)
        ' By is the only parameter, so Execute reads it as param1.
        Dim paramBy As New ElementResolverParameter("By", DoubleType.Id, False)
        ACTION_selection_expand.Add(paramBy)
        _actions.Add(ACTION_selection_expand)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Expand"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.expand"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "expand"
        End Get
    End Property

    Public Class action_selection_expand
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Double.Parse uses the invariant culture, so a script writes a dot as the decimal
            ' separator on every machine. Non-numeric text throws FormatException.
            Dim by As String = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim selection = accessor.prev.result.Obj
            ' Expand changes the selection object itself, and no new object is created.
            selection.Expand(Double.Parse(by, CultureInfo.InvariantCulture))

            ' Returning the previous result passes the same selection on. This lets a script chain
            ' another selection step after Expand.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class
End Class
