' Turns a character ID string into an integer type ID by calling CharIDToTypeID on the Photoshop
' application object. One action with a single StringType parameter, CharID, is registered.
' CanHandle requires the previous result to be a PhotoshopApplicationType. Execute runs the
' argument through UndoubleQuotes, makes the late-bound call and wraps the return value as an
' IntegerType result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class CharIDToTypeIDResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim application_charidtotypeid As action_application_charidtotypeid = new action_application_charidtotypeid(ResolverActionAttributes.None) 
        ' This is the only parameter, and Execute reads it back as param1.
        Dim action_application_charidtotypeid_param1 As ElementResolverParameter = New ElementResolverParameter("CharID", StringType.Id, False)
        application_charidtotypeid.Add(action_application_charidtotypeid_param1)
        _actions.Add(application_charidtotypeid)

    End Sub

    Public Overrides ReadOnly Property Name As String 
        Get
            Return "CharIDToTypeID"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String 
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String 
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.charidtotypeid"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "charidtotypeid"
        End Get
    End Property

    Public Class action_application_charidtotypeid 
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' A result of any other type id makes CanHandle return False, so Execute never
            ' receives a non-application object through this action.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            Else
                Return False
            End If 
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' CStr runs first, so a parameter value that cannot be converted to a String throws
            ' InvalidCastException before the application is called.
            Dim charid As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim application As Object = accessor.prev.result.Obj
            ' The application's return value is kept as Object and handed to IntegerType.Result
            ' without conversion.
            Dim charidtotypeid As Object = application.CharIDToTypeID(charid)
            accessor.result = IntegerType.Result(charidtotypeid)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
