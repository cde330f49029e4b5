' Adds a chainable GetType step that asks the previous step's action descriptor or action list for
' the value type at a given position. The result is wrapped as a DescValueType result. Two nested
' actions split the work by subject type, and CanHandle selects between them by the previous
' result's TypeId. Unlike the sibling resolvers, both actions parse their argument as an Integer.
' They invoke the target member through CallByName rather than a plain late-bound call.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Resolver for Photoshop DescValueType
''' 
''' For supporting chaining execution
''' </summary>
<Export(GetType(IElementResolver))>
Public Class GetTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Each of the two actions gets one argument, "Key" for descriptors and "Index" for lists,
    ''' declared with IntegerType.Id; each is built with attributes 0.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim act1 As New action_actiondescriptor_gettype(0)
        Dim p11 As New ElementResolverParameter("Key", IntegerType.Id, False)
        act1.Add(p11)
        _actions.Add(act1)

        Dim act2 As New action_actionlist_gettype(0)
        Dim p21 As New ElementResolverParameter("Index", IntegerType.Id, False)
        act2.Add(p21)
        _actions.Add(act2)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetType"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    ''' <summary>
    ''' Both actions declare this same output type, so the step's result type does not depend on
    ''' which subject it ran against.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.gettype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "gettype"
        End Get
    End Property

    ''' <summary>
    ''' Chosen when the previous result is tagged as a descriptor; the output type passed to the
    ''' base is the DescValueType id.
    ''' </summary>
    Class action_actiondescriptor_gettype

        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, PhotoshopPsDescValueTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The unquoted text must parse as an Int32: "12" becomes 12, while "abc" throws
            ' FormatException and "99999999999" throws OverflowException before the descriptor is
            ' touched.
            Dim param1 As Integer = Integer.Parse(ScriptUtils.UndoubleQuotes(CStr(accessor.param1)))
            Dim descriptor As Object = CType(accessor.prev.result.Obj, Object)
            ' A direct descriptor.GetType(...) would resolve at compile time to Object.GetType,
            ' which takes no arguments; CallByName dispatches by name to the wrapped object's own
            ' GetType method instead.
            Dim info As Object = CallByName(descriptor, "GetType", CallType.Method, param1)
            ' The raw returned value is wrapped unchanged; only the wrapper tags it with the
            ' DescValueType id.
            accessor.result = PhotoshopPsDescValueTypeType.Result(info)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' List counterpart of the descriptor action; its integer argument is the position within the
    ''' list.
    ''' </summary>
    Class action_actionlist_gettype

        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, PhotoshopPsDescValueTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim param1 As Integer = Integer.Parse(ScriptUtils.UndoubleQuotes(CStr(accessor.param1)))
            Dim list As Object = CType(accessor.prev.result.Obj, Object)
            ' CallByName is needed here for the same reason as in the descriptor action, to reach
            ' the list's GetType rather than Object.GetType.
            Dim info As Object = CallByName(list, "GetType", CallType.Method, param1)
            accessor.result = PhotoshopPsDescValueTypeType.Result(info)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
