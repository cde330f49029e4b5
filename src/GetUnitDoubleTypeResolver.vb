' Adds a chainable GetUnitDoubleType step that reads the unit-type value from the previous step's
' action descriptor or action list and yields it as an integer result. It registers two nested
' actions, one per subject type. The action whose CanHandle matches the previous result's TypeId
' runs. It then performs a late-bound GetUnitDoubleType call with the unquoted argument text. The
' value comes back untyped and is wrapped with IntegerType.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Resolver for Photoshop Integer
''' 
''' For supporting chaining execution
''' </summary>
<Export(GetType(IElementResolver))>
Public Class GetUnitDoubleTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the descriptor action with a "Key" parameter and the list action with an "Index"
    ''' parameter; both declare IntegerType.Id, though Execute forwards the argument as text.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim act1 As New action_actiondescriptor_getunitdoubletype(0)
        Dim p11 As New ElementResolverParameter("Key", IntegerType.Id, False)
        act1.Add(p11)
        _actions.Add(act1)

        Dim act2 As New action_actionlist_getunitdoubletype(0)
        Dim p21 As New ElementResolverParameter("Index", IntegerType.Id, False)
        act2.Add(p21)
        _actions.Add(act2)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetUnitDoubleType"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    ''' <summary>
    ''' The step's declared output is IntegerType, the same type each action passes to its base
    ''' constructor.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.getunitdoubletype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getunitdoubletype"
        End Get
    End Property

    ''' <summary>
    ''' Chosen when the previous step produced a descriptor; input is the descriptor type id and
    ''' output is IntegerType.Id.
    ''' </summary>
    Class action_actiondescriptor_getunitdoubletype

        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The argument is converted with CStr and unquoted, and no numeric parsing happens
            ' before the call.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim descriptor As Object = CType(accessor.prev.result.Obj, Object)
            ' descriptor is typed Object, so this call is resolved at run time against the wrapped
            ' object.
            Dim int As Object = descriptor.GetUnitDoubleType(param1)
            ' The returned value goes to IntegerType.Result without an explicit conversion here.
            accessor.result = IntegerType.Result(int)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Same sequence for action lists: type check in CanHandle, then the late-bound call with the
    ''' unquoted Index text.
    ''' </summary>
    Class action_actionlist_getunitdoubletype

        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim list As Object = CType(accessor.prev.result.Obj, Object)
            Dim int As Object = list.GetUnitDoubleType(param1)
            accessor.result = IntegerType.Result(int)
            accessor.resolved = True
            ' The result is stored on the accessor, flagged resolved and returned, so later chain
            ' steps read it through prev.result.
            Return accessor.result
        End Function

    End Class

End Class
