' Exposes a Stroke element that, when the preceding step produced a Photoshop selection, calls
' Stroke on it with six arguments and yields an empty result. InitializeMetadata registers the one
' nested action and its six parameters in order. At run time CanHandle gates on the previous
' result's type id, then Execute converts the arguments and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute lets composition discover this class as an IElementResolver instead of
''' it being constructed by hand.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class StrokeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Keep the Add order in step with Execute, which reads param1 to param6 by position:
    ''' StrokeColor must stay first and PreserveTransparency last.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_selection_stroke = _
            New action_selection_stroke(ResolverActionAttributes.None)
        Dim param_selection_stroke_1 = _
            New ElementResolverParameter("StrokeColor", ObjectType.Id, False)
        action_selection_stroke.Add(param_selection_stroke_1)
        Dim param_selection_stroke_2 = _
            New ElementResolverParameter("Width", IntegerType.Id, False)
        action_selection_stroke.Add(param_selection_stroke_2)
        Dim param_selection_stroke_3 = _
            New ElementResolverParameter("Location", ObjectType.Id, False)
        action_selection_stroke.Add(param_selection_stroke_3)
        Dim param_selection_stroke_4 = _
            New ElementResolverParameter("Mode", ObjectType.Id, False)
        action_selection_stroke.Add(param_selection_stroke_4)
        Dim param_selection_stroke_5 = _
            New ElementResolverParameter("Opacity", ObjectType.Id, False)
        action_selection_stroke.Add(param_selection_stroke_5)
        Dim param_selection_stroke_6 = _
            New ElementResolverParameter("PreserveTransparency", ObjectType.Id, False)
        action_selection_stroke.Add(param_selection_stroke_6)
        _actions.Add(action_selection_stroke)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Stroke"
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

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.stroke"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "stroke"
        End Get
    End Property

    Public Class action_selection_stroke
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only a selection-typed previous result; accessor.prev must already be set,
            ' since its result is read without a check.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 = accessor.param1
            ' The colour may arrive wrapped in a Result, so its AnyVal is used; other values pass
            ' through unchanged.
            If TypeOf param1 Is Result Then
                param1 = CType(param1, Result).AnyVal
            End If
            ' Arguments two to six go through UndoubleQuotes and then Int32.Parse or
            ' Boolean.Parse, so each must be text such as 3 or True; 2.5 or an empty string throws
            ' FormatException before Stroke runs.
            Dim param2 = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim param3 = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim param4 = ScriptUtils.UndoubleQuotes(accessor.param4)
            Dim param5 = ScriptUtils.UndoubleQuotes(accessor.param5)
            Dim param6 = ScriptUtils.UndoubleQuotes(accessor.param6)
            Dim subject = accessor.prev.result.Obj
            subject.Stroke(param1, Int32.Parse(param2), Int32.Parse(param3), Int32.Parse(param4), Int32.Parse(param5), Boolean.Parse(param6))
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
