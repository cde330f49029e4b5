' Declares two resolvers: one calls Store on a selection with a channel and a combination
' argument, the other asks the application object to turn a string id into an integer type id.
' Both follow the same flow. InitializeMetadata registers one action with its parameters, and
' CanHandle accepts only when the previous result has the subject type id. Execute then takes the
' COM object from accessor.prev.result, calls it with unquoted arguments and stores a typed result
' with resolved set.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class StoreResolver
    Inherits AbstractPhotoshopResolver

#Region "metadata"

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_selection_store(ResolverActionAttributes.None)
        ' Into is typed as a channel, so param1 may arrive as a Result from an earlier step, which
        ' Execute unwraps. Combination is taken as plain text.
        action.Add(New ElementResolverParameter("Into", PhotoshopChannelType.Id, False))
        action.Add(New ElementResolverParameter("Combination", ObjectType.Id, False))
        _actions.Add(action)
    End Sub
#End Region

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Store"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.store"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "store"
        End Get
    End Property

    Public Class action_selection_store
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Dispatch is by the previous result's type id alone; only a selection is accepted.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sparam1 As Object
            ' A channel from an earlier step is unwrapped from its Result. From plain text the
            ' surrounding double quotes are stripped, so the bare text reaches the COM call.
            sparam1 = accessor.param1
            If TypeOf sparam1 Is Result Then sparam1 = CType(sparam1, Result).AnyVal Else sparam1 = ScriptUtils.UndoubleQuotes(sparam1)
            Dim sparam2 As String
            ' Unlike param1, param2 gets no Result check; it is always unquoted and passed on as a
            ' String.
            sparam2 = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim psobj As Object
            psobj = accessor.prev.result.Obj
            ' Late-bound Store call. The channel goes first and the combination second, in the
            ' declared parameter order.
            psobj.Store(sparam1, sparam2)
            ' The step's result becomes the empty value rather than the selection passing through,
            ' as StrokePath does.
            accessor.result = EmptyType.Result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class


<Export(GetType(IElementResolver))> _
Public Class StringIDToTypeIDResolver
    Inherits AbstractPhotoshopResolver

#Region "metadata"

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_application_stringidtotypeid(ResolverActionAttributes.None)
        ' StringID is declared as a string parameter and is the only argument Execute reads.
        action.Add(New ElementResolverParameter("StringID", StringType.Id, False))
        _actions.Add(action)
    End Sub
#End Region

    Public Overrides ReadOnly Property Name As String
        Get
            Return "StringIDToTypeID"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.stringidtotypeid"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "stringidtotypeid"
        End Get
    End Property

    Public Class action_application_stringidtotypeid
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only an application object, such as the result produced by the Start
            ' resolver.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The id text is unquoted first, so a literal written with quotes reaches
            ' StringIDToTypeID without them.
            Dim sStringID As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim psobj As Object
            psobj = accessor.prev.result.Obj
            Dim result As Object
            ' Late-bound call on the application object. It returns the numeric type id, which is
            ' then wrapped as an integer result.
            result = psobj.StringIDToTypeID(sStringID)
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
