' Reads the preferences folder of the Photoshop application object and returns it as a string
' element. The single action registered in InitializeMetadata accepts a step only when the
' previous result has the application type id. It reads PreferencesFolder from the wrapped object,
' converts it with CStr, stores the StringType result on the accessor and marks the accessor
' resolved.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' Exported under IElementResolver so MEF composition can find this resolver together with the
''' others.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PreferencesFolderResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_application_preferencesfolder(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PreferencesFolder"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.preferencesfolder"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "preferencesfolder"
        End Get
    End Property

    'application -> string
    Public Class action_application_preferencesfolder
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Exact type id match; a step whose previous result is anything other than the
            ' application is declined.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim result = obj.PreferencesFolder
            ' There is no setting branch, so the accessor's value is never used here and the
            ' property is only read.
            accessor.result = StringType.Result(CStr(result))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
