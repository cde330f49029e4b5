' Reads the locale of an application object and returns it to scripts as a string result.
' InitializeMetadata registers one action. CanHandle accepts only a previous result carrying the
' application type id. Execute reads Locale by late binding, converts it with CStr and wraps it
' with StringType.Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LocaleResolver
    Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' A single action, matching the single application subject id returned by SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim applicationAction As New action_application_locale(ResolverActionAttributes.None)
        _actions.Add(applicationAction)
    End Sub


    Public Overrides ReadOnly Property [Name]() As String
        Get
            Return "Locale"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.locale"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property [ImageKeys]() As String
        Get
            Return "locale"
        End Get
    End Property


    REM ----------------------------------------------------------------------------------------------------
    REM Actions
    REM ----------------------------------------------------------------------------------------------------

    Public Class action_application_locale
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The application subject id and string result id agree with the resolver's
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound read: an object without Locale throws here at run time, and resolved
            ' stays unset.
            Dim result As Object = obj.Locale
            ' CStr converts the late-bound value to String before wrapping. A value with no string
            ' conversion throws InvalidCastException instead.
            accessor.result = StringType.Result(CStr(result))
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
