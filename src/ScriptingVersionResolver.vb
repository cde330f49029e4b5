' Reads the ScriptingVersion value from the application subject and returns it as a string
' element. MEF discovers the resolver through its export attribute. InitializeMetadata adds one
' action that accepts only an application-typed previous result. Execute reads the property from
' that result's object, stores the string-wrapped value in accessor.result, flags the accessor
' resolved and returns the result. The resolver's declared type ids duplicate the ones passed to
' the action's constructor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ScriptingVersionResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_application_scriptingversion As ResolverActionAttributes = 0
        ' The only action this resolver offers, constructed with an attributes value of zero.
        Dim a As New action_application_scriptingversion(action_application_scriptingversion)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ScriptingVersion"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Declares a string result, matching the StringType.Result wrapper used in Execute.
            Return StringType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.scriptingversion"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
#End Region

#Region "Actionbar"
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "scriptingversion"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_application_scriptingversion : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision rests only on the previous result's type id being the application type
            ' id.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim val = obj.ScriptingVersion
            ' The version is passed on exactly as the property returns it, wrapped as a string.
            ' Nothing here parses or compares it.
            accessor.result = StringType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
