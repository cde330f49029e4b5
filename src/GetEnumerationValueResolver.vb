' Adds a GetEnumerationValue element that takes one argument and yields an integer from either a
' Photoshop action descriptor or an action list. The class is exported to MEF as an
' IElementResolver. InitializeMetadata fills the inherited _actions collection with two nested
' actions. Each action's CanHandle tests the previous element's result type, and its Execute
' forwards the argument to a late-bound GetEnumerationValue call on that result. The wrapped
' integer is then left on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class GetEnumerationValueResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' Both actions use ResolverActionAttributes.None. They differ only in their subject type
        ' and in the name given to their one integer-typed parameter.
        Dim action_actiondescriptor_getenumerationvalue As ElementResolverAction = _
            New action_actiondescriptor_getenumerationvalue(ResolverActionAttributes.None)
        ' The descriptor action's argument is declared as "Key", with the integer type id. At
        ' execution it is read positionally as param1.
        action_actiondescriptor_getenumerationvalue.Add( _
                      New ElementResolverParameter( _
                        "Key", IntegerType.Id _
                    , False))
        _actions.Add(action_actiondescriptor_getenumerationvalue)

        Dim action_actionlist_getenumerationvalue As ElementResolverAction = _
            New action_actionlist_getenumerationvalue(ResolverActionAttributes.None)
        ' The list action's argument is declared as "Index". Execute gets it through the same
        ' param1 slot.
        action_actionlist_getenumerationvalue.Add( _
                      New ElementResolverParameter( _
                        "Index", IntegerType.Id _
                    , False))
        _actions.Add(action_actionlist_getenumerationvalue)

    End Sub

    Public Class action_actiondescriptor_getenumerationvalue
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, _
                PhotoshopActionDescriptorType.Id, _
                IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This matches only an action descriptor result. Any other TypeId, including the
            ' action list, returns False so the other action can be tried.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then

                Return True

            End If

            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' param1 is passed through ScriptUtils.UndoubleQuotes, and the String it returns
            ' becomes the call argument.
            Dim key_ As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim obj1 As Object = accessor.prev.result.Obj

            ' GetEnumerationValue is resolved at run time on the object behind the previous
            ' result, because obj1 is declared as Object.
            Dim result As Object = obj1.GetEnumerationValue(key_)

            ' IntegerType.Result wraps the raw return value. Setting resolved afterwards marks
            ' this step of the chain as complete.
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Class action_actionlist_getenumerationvalue
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, _
                PhotoshopActionListType.Id, _
                IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This is the list counterpart of the descriptor test and accepts only the action list
            ' type id.
            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then

                Return True

            End If

            Return False

        End Function

        ''' <summary>
        ''' Apart from the subject type it handles, this Execute is the same as the descriptor
        ''' action's.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim key_ As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim obj1 As Object = accessor.prev.result.Obj

            Dim result As Object = obj1.GetEnumerationValue(key_)

            accessor.result = IntegerType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GetEnumerationValue"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The two subject type ids are comma-joined, so the element advertises both the
            ' descriptor and the list as acceptable subjects.
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.getenumerationvalue"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "getenumerationvalue"
        End Get
    End Property


End Class
