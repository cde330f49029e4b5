' Adds a chainable GetReference step that takes the value produced by the previous step, either an
' action descriptor or an action list, and turns it into an action-reference result.
' InitializeMetadata registers one nested action for each subject type. When a step runs, each
' action's CanHandle compares the previous result's TypeId to pick the matching action. Its
' Execute then calls GetReference at run time on the wrapped object. The Export attribute lets MEF
' composition discover the class as an IElementResolver.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Resolver for Photoshop ActionReference
''' 
''' For supporting chaining execution
''' </summary>
<Export(GetType(IElementResolver))>
Public Class GetReferenceResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the descriptor action with a "Key" parameter and the list action with an "Index"
    ''' parameter, both declared with IntegerType.Id; each action instance is built with attributes
    ''' 0.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim act1 As New action_actiondescriptor_getreference(0)
        Dim p11 As New ElementResolverParameter("Key", IntegerType.Id, False)
        act1.Add(p11)
        _actions.Add(act1)

        Dim act2 As New action_actionlist_getreference(0)
        Dim p21 As New ElementResolverParameter("Index", IntegerType.Id, False)
        act2.Add(p21)
        _actions.Add(act2)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetReference"
        End Get
    End Property

    ''' <summary>
    ''' Comma-joined pair that matches the two CanHandle checks below; a previous result of any
    ''' other type is accepted by neither action.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopActionReferenceType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.getreference"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getreference"
        End Get
    End Property

    ''' <summary>
    ''' Chosen when the previous step yielded a descriptor; the base constructor records the name
    ''' "actiondescriptor", the descriptor type as input and the reference type as output.
    ''' </summary>
    Class action_actiondescriptor_getreference

        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, PhotoshopActionReferenceType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Needs accessor.prev and its result to be set; the decision rests only on the TypeId
            ' string, not on the runtime type of Obj.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The argument is turned into text and run through UndoubleQuotes, then passed on as a
            ' String even though the parameter is declared as an integer.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            ' Obj stays typed as Object so GetReference on the next line is bound at run time; a
            ' missing member surfaces only when this executes.
            Dim descriptor As Object = CType(accessor.prev.result.Obj, Object)
            Dim reference As Object = descriptor.GetReference(param1)
            ' The wrapped value is stored on the accessor, flagged resolved and returned, so a
            ' following step can read it through its own prev.result, as CanHandle does here.
            accessor.result = PhotoshopActionReferenceType.Result(reference)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Same flow as the descriptor action, selected when the previous result is an action list; its
    ''' single argument is the registered Index parameter.
    ''' </summary>
    Class action_actionlist_getreference

        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, PhotoshopActionReferenceType.Id)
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
            Dim reference As Object = list.GetReference(param1)
            accessor.result = PhotoshopActionReferenceType.Result(reference)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
