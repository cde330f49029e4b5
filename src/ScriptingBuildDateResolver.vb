' Reads the ScriptingBuildDate value from the application subject and returns it as a string
' element. The resolver is exported through MEF and registers one action. CanHandle admits only a
' previous result carrying the application type id. Execute reads the property from that result's
' object and wraps it with StringType.Result. The value is handed on as text, and no date parsing
' happens here.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ScriptingBuildDateResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_application_scriptingbuilddate As ResolverActionAttributes = 0
        ' Exactly one action, with an attributes value of zero, is registered for this element.
        Dim a As New action_application_scriptingbuilddate(action_application_scriptingbuilddate)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ScriptingBuildDate"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The application type id, which the action also passes to its base constructor as the
            ' accepted subject.
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.scriptingbuilddate"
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
            Return "scriptingbuilddate"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_application_scriptingbuilddate : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's type id is examined. Any non-application subject makes
            ' the action decline.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim val = obj.ScriptingBuildDate
            ' StringType.Result wraps whatever the property returns, giving it the string type id
            ' that ResultTypeIds declares.
            accessor.result = StringType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
