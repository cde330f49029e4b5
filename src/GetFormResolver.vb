' Adds a GetForm element that follows a Photoshop action reference. Unlike the integer getters, it
' yields a value of the PsReferenceFormType type. The class is exported to MEF as an
' IElementResolver. InitializeMetadata registers a single nested action, and that action's
' CanHandle and Execute perform the lookup. The descriptive properties give the element its name,
' its type ids and its image key.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class GetFormResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' The action is registered without parameters, so the element takes no arguments.
        Dim action_actionreference_getform As ElementResolverAction = _
            New action_actionreference_getform(ResolverActionAttributes.None)
        _actions.Add(action_actionreference_getform)

    End Sub

    Public Class action_actionreference_getform
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The result type id passed here is PhotoshopPsReferenceFormTypeType.Id, not
            ' IntegerType.Id. It matches ResultTypeIds below.
            MyBase.New("actionreference", attributes, _
                PhotoshopActionReferenceType.Id, _
                PhotoshopPsReferenceFormTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This accepts only an action reference from the previous element. Other result types
            ' make the resolver decline.
            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then

                Return True

            End If

            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim obj1 As Object = accessor.prev.result.Obj

            ' The call is late-bound on Object, so GetForm is looked up on the run-time object
            ' when this line executes.
            Dim result As Object = obj1.GetForm()

            ' The raw return is wrapped by PhotoshopPsReferenceFormTypeType.Result, so the stored
            ' result carries the form type rather than an integer type.
            accessor.result = PhotoshopPsReferenceFormTypeType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GetForm"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopActionReferenceType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsReferenceFormTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.getform"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "getform"
        End Get
    End Property


End Class
