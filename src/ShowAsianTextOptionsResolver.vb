' Reads the show-Asian-text-options flag from a preferences object as a boolean script element.
' InitializeMetadata registers one action without parameters. CanHandle accepts only when the
' preceding result is of the preferences type. Execute then reads the flag from that object
' through late binding and wraps it with BooleanType.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ShowAsianTextOptionsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' No arguments are declared, so the element is a direct read from the preferences subject.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' photoshop.preferences.property
        Dim actionpreferencesshowasiantextoptions As action_preferences_showasiantextoptions = New action_preferences_showasiantextoptions(0)
        _actions.Add(actionpreferencesshowasiantextoptions)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ShowAsianTextOptions"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.showasiantextoptions"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "showasiantextoptions"
        End Get
    End Property

    Public Class action_preferences_showasiantextoptions
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The preferences type is the subject and BooleanType.Id the result, matching the
            ' resolver's SubjectTypeIds and ResultTypeIds.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The action is chosen only when the previous result's type id equals the preferences
            ' id; any other id returns False.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim rawResult As Object = accessor.prev.result.Obj
            ' This is a late-bound read on an Object; BooleanType.Result then wraps whatever value
            ' the property returns.
            Dim r As Object = rawResult.ShowAsianTextOptions
            accessor.result = BooleanType.Result(r)
            ' The accessor receives the wrapped value and the resolved flag before the same result
            ' is returned to the caller.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
