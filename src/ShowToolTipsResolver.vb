' Reads the show-tooltips flag from a preferences object and yields a boolean script result.
' InitializeMetadata registers a single action without parameters. CanHandle accepts only when the
' preceding element produced a preferences object. Execute reads the flag through late binding and
' wraps it with BooleanType.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ShowToolTipsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' No ElementResolverParameter is attached, so the element reads directly from its subject.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' photoshop.preferences.property
        Dim actionpreferencesshowtooltips As action_preferences_showtooltips = New action_preferences_showtooltips(0)
        _actions.Add(actionpreferencesshowtooltips)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ShowToolTips"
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
            Return "photoshop.showtooltips"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "showtooltips"
        End Get
    End Property

    Public Class action_preferences_showtooltips
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor gets the preferences subject id and BooleanType.Id, in step
            ' with the resolver's SubjectTypeIds and ResultTypeIds.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Acceptance is an exact match on the previous result's type id; anything else returns
            ' False.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim rawResult As Object = accessor.prev.result.Obj
            ' rawResult is Object, so ShowToolTips is looked up at run time, and a missing member
            ' fails here.
            Dim r As Object = rawResult.ShowToolTips
            accessor.result = BooleanType.Result(r)
            ' The result is assigned before resolved is set, and the same object is returned to
            ' the caller.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
