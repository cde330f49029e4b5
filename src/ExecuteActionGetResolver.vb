' Lets a script call ExecuteActionGet on the Photoshop application with one action-reference
' argument and get back an action descriptor. InitializeMetadata registers the action with its
' Reference parameter. Execute accepts either a wrapped result from an earlier step or plain text
' for that argument, calls the method through late binding, and wraps the returned object as an
' action-descriptor result. That descriptor type is the subject EraseResolver's action accepts, so
' the two can be chained.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

<Export(GetType(IElementResolver))>
Public Class ExecuteActionGetResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Photoshop.application.executeactionget
        Dim action1 As New action_application_executeactionget(0)
        Dim param1_Reference As New ElementResolverParameter("Reference", PhotoshopActionReferenceType.Id, False)
        action1.Add(param1_Reference)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ExecuteActionGet"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopActionDescriptorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.executeactionget"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "executeactionget"
        End Get
    End Property

    Public Class action_application_executeactionget
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopActionDescriptorType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' The action runs only when the previous step resolved to the application type itself;
            ' any other subject is rejected by exact TypeId comparison.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' A reference built by an earlier step arrives wrapped in a Result, and the call needs
            ' the reference object itself. Plain text is still unquoted.
            Dim reference As Object = accessor.param1
            If TypeOf reference Is Result Then reference = CType(reference, Result).AnyVal Else reference = ScriptUtils.UndoubleQuotes(reference)
            Dim target As Object = accessor.prev.result.Obj
            ' This is a late-bound call on the application object, so a missing ExecuteActionGet
            ' member raises MissingMemberException at run time.
            Dim descriptor As Object = target.ExecuteActionGet(reference)
            ' Wrapping the value under the descriptor type id lets later steps match this result
            ' against actions whose subject is an action descriptor.
            accessor.result = PhotoshopActionDescriptorType.Result(descriptor)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
