' Reads a Color value from any of three subjects (a channel, a color sampler or a text item) and
' returns it as a PhotoshopSolidColorType result in every case. The resolver registers one action
' per subject, each paired with a CanHandle that tests for exactly one subject TypeId.
' SubjectTypeIds joins the three ids with commas, while ResultTypeIds holds one id, because every
' action wraps with the same type. The three Execute bodies are identical apart from which action
' runs them, so a change to how the color is read must be made in all three.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' Exported as IElementResolver so composition can discover the class.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ColorResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Actions are added in the order channel, color sampler, text item, matching the order of
        ' the ids in SubjectTypeIds.
        Dim action_channel_color As New action_channel_color(ResolverActionAttributes.None)
        _actions.Add(action_channel_color)
        Dim action_colorsampler_color As New action_colorsampler_color(ResolverActionAttributes.None)
        _actions.Add(action_colorsampler_color)
        Dim action_textitem_color As New action_textitem_color(ResolverActionAttributes.None)
        _actions.Add(action_textitem_color)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Color"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Three ids joined by commas; a new subject needs both an entry here and a new action.
            Return PhotoshopChannelType.Id & "," & PhotoshopColorSamplerType.Id & "," & PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' One result id covers all three actions, because each one wraps with
            ' PhotoshopSolidColorType.
            Return PhotoshopSolidColorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' TypeId returns this shared id, and ImageKeys uses the bare lowercase name.
            Return "photoshop.color"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "color"
        End Get
    End Property

    Public Class action_channel_color
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject key and subject id for channels; the result id is the same as for the other
            ' two actions.
            MyBase.New("channel", attributes, PhotoshopChannelType.Id, PhotoshopSolidColorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' As an example, a preceding channel result passes here, while a color sampler or text
            ' item result returns False and is left to its own action.
            If accessor.prev.result.TypeId = PhotoshopChannelType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            ' Color is read by name from the object before it; the read relies on CanHandle having
            ' matched the type.
            Dim o = s.Color
            accessor.result = PhotoshopSolidColorType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_colorsampler_color
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Same shape as the channel action, with the color sampler subject id in its place.
            MyBase.New("colorsampler", attributes, PhotoshopColorSamplerType.Id, PhotoshopSolidColorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only color sampler results.
            If accessor.prev.result.TypeId = PhotoshopColorSamplerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            ' Reads the same member name as the other actions, so the result is wrapped
            ' identically.
            Dim o = s.Color
            accessor.result = PhotoshopSolidColorType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_textitem_color
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Text items are the third subject; the result type is unchanged.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopSolidColorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only text item results; the three actions together cover exactly the three
            ' advertised subject ids.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.Color
            ' Wrapping with PhotoshopSolidColorType means callers get the same result type
            ' whichever of the three subjects produced it.
            accessor.result = PhotoshopSolidColorType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
