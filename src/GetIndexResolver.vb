' Adds a GetIndex element that returns an integer read from a preceding Photoshop action
' reference. The class is exported through MEF as an IElementResolver. InitializeMetadata
' registers one nested action with no parameters. That action's CanHandle accepts only action
' reference results, and its Execute calls GetIndex late-bound and stores the wrapped integer on
' the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class GetIndexResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' The single action uses ResolverActionAttributes.None and has no parameters added.
        Dim action_actionreference_getindex As ElementResolverAction = _
            New action_actionreference_getindex(ResolverActionAttributes.None)
        _actions.Add(action_actionreference_getindex)

    End Sub

    Public Class action_actionreference_getindex
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionreference", attributes, _
                PhotoshopActionReferenceType.Id, _
                IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This matches only an action reference from the previous element, and declines every
            ' other result type.
            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then

                Return True

            End If

            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim obj1 As Object = accessor.prev.result.Obj

            ' The call is late-bound because obj1 is Object. GetIndex is looked up on the run-time
            ' object, and a missing member fails only when the call executes.
            Dim result As Object = obj1.GetIndex()

            ' The raw result is wrapped by IntegerType.Result before it is stored. resolved is
            ' then set so this step counts as done.
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GetIndex"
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

    ''' <summary>
    ''' TypeId returns this shared Id, so the instance and the class report the same identifier.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.getindex"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "getindex"
        End Get
    End Property


End Class
