' Adds a GetEnumeratedValue element that follows a Photoshop action reference in a chain and
' yields an integer. The Export attribute lets MEF discover the class as an IElementResolver.
' InitializeMetadata puts the one nested action into the inherited _actions collection. That
' action's CanHandle and Execute do the work at resolution time. The properties at the end
' describe the element, and TypeId returns the shared Id.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class GetEnumeratedValueResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' The action is built with ResolverActionAttributes.None, and no ElementResolverParameter
        ' is added to it, so the element declares no arguments.
        Dim action_actionreference_getenumeratedvalue As ElementResolverAction = _
            New action_actionreference_getenumeratedvalue(ResolverActionAttributes.None)
        _actions.Add(action_actionreference_getenumeratedvalue)

    End Sub

    Public Class action_actionreference_getenumeratedvalue
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The two type ids passed here match SubjectTypeIds and ResultTypeIds below, so the
            ' action and the resolver advertise the same input and output types.
            MyBase.New("actionreference", attributes, _
                PhotoshopActionReferenceType.Id, _
                IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This accepts only a previous result whose TypeId is the action reference id, and
            ' declines every other type. If accessor.prev or its result is Nothing, the member
            ' access throws instead of returning False.
            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then

                Return True

            End If

            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim obj1 As Object = accessor.prev.result.Obj

            ' obj1 is typed Object, so Visual Basic binds GetEnumeratedValue late, at run time. An
            ' object without that member fails only when this line runs.
            Dim result As Object = obj1.GetEnumeratedValue()

            ' The raw return value is wrapped by IntegerType.Result before it is stored, so the
            ' accessor holds a typed result rather than the bare object.
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GetEnumeratedValue"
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
            Return "photoshop.getenumeratedvalue"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "getenumeratedvalue"
        End Get
    End Property


End Class
