' Resolves the KeyboardZoomResizesWindows setting of a preferences subject to a boolean, through a
' resolver exported with MEF under IElementResolver. InitializeMetadata registers a single action.
' Its CanHandle accepts the step when the previous result carries the preferences type id. Its
' Execute reads the setting from that result's object, wraps it with BooleanType.Result, stores it
' on the accessor, marks it resolved and returns it.
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'<summary>
' KeyboardZoomResizesWindows
'</summary>
<Export(GetType(IElementResolver))>
Public Class KeyboardZoomResizesWindowsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As ElementResolverAction
        ' There is one action, for preferences, which matches the single id in SubjectTypeIds.
        action = New action_preferences_keyboardzoomresizeswindows(0)
        _actions.add(action)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "KeyboardZoomResizesWindows"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.keyboardzoomresizeswindows"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The image key is the lowercase form of Name.
            Return "keyboardzoomresizeswindows"
        End Get
    End Property

    Public Class action_preferences_keyboardzoomresizeswindows
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The test is an exact type-id comparison, so only a preferences result reaches
            ' Execute.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim preferences = accessor.prev.result.Obj
            Dim keyboardZoomResizesWindows = preferences.KeyboardZoomResizesWindows
            ' BooleanType.Result tags the raw value with the boolean type declared in
            ' ResultTypeIds. No conversion is done in this code.
            accessor.result = BooleanType.Result(keyboardZoomResizesWindows)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
