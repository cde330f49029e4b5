' Lets a script call ChangeColorSettings on a Photoshop application object, a call that yields no
' value. The MEF-exported resolver registers one action with two parameters, Name then File.
' CanHandle admits the action only after an element that produced a PhotoshopApplicationType
' result. Execute passes both arguments to that application through late binding and records an
' EmptyType result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ChangeColorSettingsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim application_changecolorsettings As action_application_changecolorsettings = new action_application_changecolorsettings(ResolverActionAttributes.None) 
        ' Execute reads Name from param1 and File from param2, so these Add calls must keep this
        ' order.
        Dim action_application_changecolorsettings_param1 As ElementResolverParameter = New ElementResolverParameter("Name", ObjectType.Id, False)
        application_changecolorsettings.Add(action_application_changecolorsettings_param1)
        Dim action_application_changecolorsettings_param2 As ElementResolverParameter = New ElementResolverParameter("File", ObjectType.Id, False)
        application_changecolorsettings.Add(action_application_changecolorsettings_param2)
        _actions.Add(application_changecolorsettings)

    End Sub

    Public Overrides ReadOnly Property Name As String 
        Get
            Return "ChangeColorSettings"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String 
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String 
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.changecolorsettings"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "changecolorsettings"
        End Get
    End Property

    Public Class action_application_changecolorsettings 
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' Dispatch rests only on the previous result's type id. Execute relies on this check
            ' when it treats that result's Obj as the application.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            Else
                Return False
            End If 
        End Function

        ''' <summary>
        ''' Both arguments are declared as ObjectType. Name reaches the call as a string through CStr,
        ''' and File too unless it is a Result, whose object is passed. A value CStr cannot convert
        ''' throws InvalidCastException before the application is touched.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim name As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim file As Object = accessor.param2
            If TypeOf file Is Result Then file = CType(file, Result).AnyVal Else file = ScriptUtils.UndoubleQuotes(file)
            Dim application As Object = accessor.prev.result.Obj
            ' application is typed Object, so ChangeColorSettings is resolved at run time. If the
            ' application raises an error, it leaves Execute before result and resolved are set,
            ' and the accessor stays unresolved.
            application.ChangeColorSettings(name, file)
            ' EmptyType.Result matches the EmptyType id the resolver gives in ResultTypeIds. The
            ' same object is stored on the accessor and returned to the caller.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
