' Reads the ColorChannelsInColor setting from a Photoshop Preferences object produced by the
' previous step, and returns it as a Boolean result. The single nested action matches only when
' the previous result carries the Preferences type id. Its Execute reads the property by late
' binding and has no branch for assignment, so a script can only read this setting here.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ColorChannelsInColorResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action is created with attribute value 0 and is the only one this resolver
        ' registers.
        Dim action_preferences_colorchannelsincolor = New action_preferences_colorchannelsincolor(0)
        MyBase._actions.Add(action_preferences_colorchannelsincolor)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ColorChannelsInColor"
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
            Return "photoshop.colorchannelsincolor"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "colorchannelsincolor"
        End Get
    End Property

    'COLLECTION OF METHODS

    'object.ColorChannelsInColor
    Public Class action_preferences_colorchannelsincolor
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The key "preferences" names the subject kind; the subject is Preferences and the
            ' result is Boolean.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Dispatch checks accessor.prev, the result of the preceding element in the chain, for
            ' the Preferences type id.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' The property is looked up at run time on the COM object, and an error from that call
            ' is not caught in this method.
            Dim val = obj.ColorChannelsInColor

            ' BooleanType.Result wraps whatever value the COM property returned; no conversion is
            ' done here.
            accessor.result = BooleanType.Result(val)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class
