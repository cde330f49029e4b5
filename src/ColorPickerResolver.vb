' Lets a script step from a preferences value to its ColorPicker setting, returned as a
' PhotoshopPsColorPickerType result. The resolver registers a single action. Through CanHandle,
' that action accepts only a preceding result whose TypeId is PhotoshopPreferencesType.Id. Execute
' then reads ColorPicker from the wrapped object and stores the wrapped value on the accessor.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' Exported as IElementResolver so composition discovers it automatically.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ColorPickerResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_preferences_colorpicker As New action_preferences_colorpicker(ResolverActionAttributes.None)
        _actions.Add(action_preferences_colorpicker)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ColorPicker"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result id is an enumeration-style wrapper type, not a plain string or integer,
            ' so later steps see the setting as that type.
            Return PhotoshopPsColorPickerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The lowercase "photoshop." prefix plus the name matches the pattern used by the
            ' sibling resolvers; TypeId echoes this value.
            Return "photoshop.colorpicker"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "colorpicker"
        End Get
    End Property

    Public Class action_preferences_colorpicker
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsColorPickerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A preferences value is the only subject accepted; any other preceding type returns
            ' False, and Execute is not meant to run.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.ColorPicker
            ' The wrapper id matches the one given to the base constructor, so the declared result
            ' type and the actual result agree.
            accessor.result = PhotoshopPsColorPickerType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
