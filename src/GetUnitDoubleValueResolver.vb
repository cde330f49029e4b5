' Adds a chainable GetUnitDoubleValue step that reads a unit-double number from the previous
' step's action descriptor or action list and yields it as a double result. The resolver holds two
' nested actions. The previous result's TypeId decides which one runs. The chosen action unquotes
' its single argument and makes a late-bound GetUnitDoubleValue call on the wrapped object. It
' then stores the wrapped number on the accessor and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Resolver for Photoshop UnitDoubleValue
''' 
''' For supporting chaining execution
''' </summary>
<Export(GetType(IElementResolver))>
Public Class GetUnitDoubleValueResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Two actions, descriptor first and list second, each with one parameter declared as
    ''' IntegerType.Id, named "Key" or "Index" by subject.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim act1 As New action_actiondescriptor_getunitdoublevalue(0)
        Dim p11 As New ElementResolverParameter("Key", IntegerType.Id, False)
        act1.Add(p11)
        _actions.Add(act1)

        Dim act2 As New action_actionlist_getunitdoublevalue(0)
        Dim p21 As New ElementResolverParameter("Index", IntegerType.Id, False)
        act2.Add(p21)
        _actions.Add(act2)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetUnitDoubleValue"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    ''' <summary>
    ''' Matches the DoubleType output given to both nested actions' base constructors.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.getunitdoublevalue"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getunitdoublevalue"
        End Get
    End Property

    ''' <summary>
    ''' Handles a previous result tagged with the descriptor type id and maps it to a DoubleType
    ''' output.
    ''' </summary>
    Class action_actiondescriptor_getunitdoublevalue

        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Unquoted text is passed straight through as a String; any conversion to a key
            ' happens inside the called member, not here.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim descriptor As Object = CType(accessor.prev.result.Obj, Object)
            Dim [double] As Object = descriptor.GetUnitDoubleValue(param1)
            ' The bracketed name is needed because Double is a keyword; the value is handed to
            ' DoubleType.Result as returned.
            accessor.result = DoubleType.Result([double])
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' List counterpart, selected only when the previous TypeId equals the action-list id.
    ''' </summary>
    Class action_actionlist_getunitdoublevalue

        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, DoubleType.Id)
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
            ' Resolved at run time because list is typed Object; a wrapped object without this
            ' member fails only when the step executes.
            Dim [double] As Object = list.GetUnitDoubleValue(param1)
            accessor.result = DoubleType.Result([double])
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
