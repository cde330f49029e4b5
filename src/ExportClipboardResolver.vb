' Adds one action, exported through MEF as an IElementResolver, that reads the ExportClipboard
' setting from a Photoshop preferences object and returns it as a boolean result. The action takes
' no parameters and only accepts a step whose previous result has the preferences type id. Execute
' reads the property from that result's object, wraps it with BooleanType and marks the accessor
' resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ExportClipboardResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' No parameters are added, so the action only reads the setting and never writes it.
        Dim ACTION_preferences_exportclipboard As New action_preferences_exportclipboard(ResolverActionAttributes.None)
        _actions.Add(ACTION_preferences_exportclipboard)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ExportClipboard"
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
            Return "photoshop.exportclipboard"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "exportclipboard"
        End Get
    End Property

    Public Class action_preferences_exportclipboard
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a previous result typed as preferences qualifies, so ExportClipboard cannot
            ' follow any other kind of step.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim preferences = accessor.prev.result.Obj
            Dim _exportclipboard As Object = preferences.ExportClipboard
            ' BooleanType.Result wraps the raw property value, matching the BooleanType.Id
            ' declared in ResultTypeIds.
            accessor.result = BooleanType.Result(_exportclipboard)
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class
End Class
