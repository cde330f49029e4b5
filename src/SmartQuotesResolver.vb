' Reads the SmartQuotes setting from an object whose previous result is typed
' PhotoshopPreferencesType and returns it as a BooleanType result. The one action registered in
' InitializeMetadata checks the subject type in CanHandle, then reads the property in Execute and
' records the outcome on the accessor. The resolver's descriptive properties restate the same
' mapping from preferences to boolean.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class SmartQuotesResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_preferences_smartquotes
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Gating is purely by TypeId equality; an element following any other type, even
            ' another boolean, is declined.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim obj = accessor.prev.result.Obj
            Dim ret = obj.SmartQuotes
            ' The setting is only read here, so the preferences object is left as it was and the
            ' result carries its current value.
            accessor.result = BooleanType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' No ElementResolverParameter is added because Execute uses only the previous result,
        ' never accessor.param1.
        Dim action_preferences_smartquotes = New action_preferences_smartquotes(Nothing)
        _actions.Add(action_preferences_smartquotes)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "SmartQuotes"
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
            Return "photoshop.smartquotes"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "smartquotes"
        End Get
    End Property
End Class
