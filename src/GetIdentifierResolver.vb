' Adds a GetIdentifier element that reads an integer from a preceding Photoshop action reference.
' The Export attribute makes the class discoverable by MEF as an IElementResolver.
' InitializeMetadata adds one parameterless nested action to the inherited _actions collection.
' That action's CanHandle gates on the previous result type, and its Execute makes the late-bound
' call and stores the wrapped integer. TypeId returns the shared Id.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class GetIdentifierResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' No ElementResolverParameter is attached to this action, so the element declares no
        ' arguments.
        Dim action_actionreference_getidentifier As ElementResolverAction = _
            New action_actionreference_getidentifier(ResolverActionAttributes.None)
        _actions.Add(action_actionreference_getidentifier)

    End Sub

    Public Class action_actionreference_getidentifier
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionreference", attributes, _
                PhotoshopActionReferenceType.Id, _
                IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This returns True only when the previous element produced an action reference. Any
            ' other type returns False.
            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then

                Return True

            End If

            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim obj1 As Object = accessor.prev.result.Obj

            ' obj1 is declared as Object, so Visual Basic binds GetIdentifier at run time. A
            ' result object without that member fails here.
            Dim result As Object = obj1.GetIdentifier()

            ' The value is wrapped with IntegerType.Result and then marked resolved on the
            ' accessor, which leaves this step complete for the chain.
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GetIdentifier"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopActionReferenceType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.getidentifier"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "getidentifier"
        End Get
    End Property


End Class
