' Applies Smooth with an integer radius to a selection-typed previous result, then hands that same
' selection back as the result. InitializeMetadata registers one action with a single Radius
' parameter. CanHandle accepts only PhotoshopSelectionType subjects, and Execute unquotes param1,
' parses it and calls Smooth.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class SmoothResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_selection_smooth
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
            ' default behavior
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim obj = accessor.prev.result.Obj
            ' "4" becomes 4. Integer.Parse throws FormatException for text such as "2.5" or "two"
            ' and OverflowException past the Int32 range, so the selection is smoothed only once
            ' the radius parses.
            obj.Smooth(Integer.Parse(param1))
            ' The previous result passes through unchanged, which is why the constructor and
            ' ResultTypeIds use SubjectType.Id. Because the output keeps PhotoshopSelectionType as
            ' its TypeId, a following selection action's CanHandle accepts it.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_selection_smooth = New action_selection_smooth(Nothing)

        ' The single Radius parameter is integer-typed, matching the Integer.Parse of param1 in
        ' Execute.
        Dim radius_param = New ElementResolverParameter("Radius", IntegerType.Id, False)
        action_selection_smooth.Add(radius_param)
        _actions.Add(action_selection_smooth)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Smooth"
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
            Return "photoshop.smooth"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "smooth"
        End Get
    End Property
End Class
