' Reads the show-English-font-names flag from a preferences object and produces a boolean script
' result. One parameterless action is registered in InitializeMetadata. CanHandle restricts it to
' a preceding preferences-typed result. Execute reads the property through late binding and stores
' the wrapped boolean on the accessor. TypeId returns the shared Id.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ShowEnglishFontNamesResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The single action declares no parameters, so the result depends only on the subject object.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' photoshop.preferences.property
        Dim actionpreferencesshowenglishfontnames As action_preferences_showenglishfontnames = New action_preferences_showenglishfontnames(0)
        _actions.Add(actionpreferencesshowenglishfontnames)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ShowEnglishFontNames"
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
            Return "photoshop.showenglishfontnames"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "showenglishfontnames"
        End Get
    End Property

    Public Class action_preferences_showenglishfontnames
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These type ids mirror the resolver's subject and result properties: preferences in,
            ' boolean out.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matching compares the previous result's TypeId against the preferences id; a
            ' mismatch returns False.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim rawResult As Object = accessor.prev.result.Obj
            ' rawResult is Object, so ShowEnglishFontNames is bound at run time; a subject without
            ' that member fails here.
            Dim r As Object = rawResult.ShowEnglishFontNames
            accessor.result = BooleanType.Result(r)
            ' resolved is set after the result is assigned, and that same result object is what
            ' the method returns.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
