' Navigates from the Photoshop application object to its preferences object. The single action
' checks that the previous step produced the application type and reads Preferences from the
' wrapped object. It wraps that object as a PhotoshopPreferencesType result, so later steps in the
' chain can match on the preferences type id and read its properties.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PreferencesResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_application_preferences(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Preferences"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result type is the preferences object type and not a scalar, so resolvers whose
            ' CanHandle tests for that type id can chain after this one.
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.preferences"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "preferences"
        End Get
    End Property

    'application -> preferences
    Public Class action_application_preferences
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopPreferencesType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches only the application type id, the same subject as PreferencesFolderResolver,
            ' but this resolver returns an object and not a string.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim result = obj.Preferences
            accessor.result = PhotoshopPreferencesType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
