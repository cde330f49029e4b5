' Reads the show-slice-number flag from a preferences object as a boolean script element.
' InitializeMetadata registers a single action with no arguments. CanHandle accepts only a
' previous result carrying the preferences type id. Execute performs a late-bound property read
' and wraps the value with BooleanType before marking the accessor resolved.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ShowSliceNumberResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Only one action is added, and it takes no parameters from the script.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' photoshop.preferences.property
        Dim actionpreferencesshowslicenumber As action_preferences_showslicenumber = New action_preferences_showslicenumber(0)
        _actions.Add(actionpreferencesshowslicenumber)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ShowSliceNumber"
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
            Return "photoshop.showslicenumber"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "showslicenumber"
        End Get
    End Property

    Public Class action_preferences_showslicenumber
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The preferences subject id and BooleanType.Id result id match what SubjectTypeIds
            ' and ResultTypeIds report for this resolver.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type id of the previous element's result is tested; all other ids return
            ' False.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim rawResult As Object = accessor.prev.result.Obj
            ' The property is resolved by late binding on the underlying preferences object at run
            ' time.
            Dim r As Object = rawResult.ShowSliceNumber
            accessor.result = BooleanType.Result(r)
            ' The accessor stores the wrapped boolean and is flagged resolved before that value is
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
