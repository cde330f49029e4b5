' Lets a script read the application's ColorSettings value as a StringType result. The resolver
' registers one action. CanHandle matches only when the preceding result is an application value,
' and Execute then reads the property and wraps it.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' Exported under IElementResolver for composition-based discovery.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ColorSettingsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_application_colorsettings As New action_application_colorsettings(ResolverActionAttributes.None)
        ' A single action serves the application subject.
        _actions.Add(action_application_colorsettings)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ColorSettings"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The only advertised subject, matching the action's subject id.
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The setting is exposed as a string rather than as a dedicated wrapper type.
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.colorsettings"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "colorsettings"
        End Get
    End Property

    Public Class action_application_colorsettings
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject key, subject id and result id together mirror the resolver's metadata.
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A document or any other non-application result fails this test and returns False.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            ' The member is read by name from the application object that came before, which
            ' relies on the match in CanHandle.
            Dim o = s.ColorSettings
            ' StringType.Result wraps the raw value, so later steps receive the declared string
            ' result.
            accessor.result = StringType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
