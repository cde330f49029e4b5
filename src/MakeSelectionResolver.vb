' Makes the make-selection command of a path item callable from scripts, and exports it through
' MEF as an IElementResolver. InitializeMetadata registers one action with feather, anti-alias and
' operation parameters. CanHandle requires the previous result to be a path item. Execute passes
' the three values to a late-bound MakeSelection call, discards whatever it returns and reports an
' empty result.
Imports System
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class MakeSelectionResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The three parameters are added in the order that Execute reads as param1, param2 and param3.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeMetadata()
        Dim _action As New action_pathitem_makeselection(ResolverActionAttributes.None)

        Dim param_Feather As New ElementResolverParameter("Feather", ObjectType.Id, False)
        _action.Add(param_Feather)
        Dim param_AntiAlias As New ElementResolverParameter("AntiAlias", ObjectType.Id, False)
        _action.Add(param_AntiAlias)
        Dim param_Operation As New ElementResolverParameter("Operation", ObjectType.Id, False)
        _action.Add(param_Operation)
        _actions.Add(_action)
    End Sub
    Public Overloads Overrides ReadOnly Property Name() As String
        Get
            Return "MakeSelection"
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPathItemType.Id
        End Get
    End Property
    ''' <summary>
    ''' Empty is the result type here, so a script cannot chain further on the outcome of this
    ''' command.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property
    Public Overloads Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.makeselection"
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "makeselection"
        End Get
    End Property

    Public Class action_pathitem_makeselection
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a preceding path-item result is accepted. An application or document in that
            ' position makes this return False.
            If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' All three values are quote-stripped and held as String, with no Result branch. The
            ' late-bound call therefore receives text for feather, anti-alias and operation alike.
            Dim feather As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim antiAlias As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim operation As String = ScriptUtils.UndoubleQuotes(accessor.param3)

            Dim self As Object = accessor.prev.result.Obj
            ' The call is bound at run time on an Object. Its return value, if it has one, is not
            ' kept.
            self.MakeSelection(feather, antiAlias, operation)
            ' An empty result is stored in place of the path item, which matches the Empty result
            ' type the resolver declares.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
