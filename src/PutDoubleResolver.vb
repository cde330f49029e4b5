' Adds a "PutDouble" element for Photoshop action descriptors and action lists. InitializeMetadata
' registers a two-parameter descriptor action (integer Key, double Value) and a one-parameter list
' action. Each action's CanHandle is chosen by the type id of the preceding result. Execute
' unquotes the arguments and forwards them to PutDouble. Both actions then produce
' EmptyType.Result, so the element's value is empty rather than the descriptor or list.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Imports uiacore

<Export(GetType(IElementResolver))>
Public Class PutDoubleResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' IntegerType and DoubleType only declare the parameter types, because Execute does no numeric
    ''' conversion itself. The order of the Add calls fixes which argument arrives as param1 and
    ''' which as param2.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_actiondescriptor_putdouble = New action_actiondescriptor_putdouble(0)
        Dim parameterKey = New ElementResolverParameter("Key", IntegerType.Id)
        Dim parameterValue = New ElementResolverParameter("Value", DoubleType.Id)
        action_actiondescriptor_putdouble.Add(parameterKey)
        action_actiondescriptor_putdouble.Add(parameterValue)
        _actions.Add(action_actiondescriptor_putdouble)

        Dim action_actionlist_putdouble = New action_actionlist_putdouble(0)
        Dim parameterValue_1 = New ElementResolverParameter("Value", DoubleType.Id)
        action_actionlist_putdouble.Add(parameterValue_1)
        _actions.Add(action_actionlist_putdouble)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PutDouble"
        End Get
    End Property

    ''' <summary>
    ''' Only descriptors and lists are listed, matching the two actions registered above; there is
    ''' no action reference entry as in PutClassResolver.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.putdouble"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return PutDoubleResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "putdouble"
        End Get
    End Property


    Public Class action_actiondescriptor_putdouble
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Boolean

            ' The choice between the two actions rests only on this type id comparison against the
            ' previous result.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If
            Return False
        End Function

       Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Object
            ' The unquoted strings go to PutDouble as they are, with no Integer.Parse or
            ' Double.Parse step, so how text such as "0.5" becomes a number is left to the
            ' PutDouble being called.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim prev = accessor.prev
            Dim obj = prev.result.Obj
            obj.PutDouble(param1, param2)

            ' Produces an empty result instead of the descriptor, unlike PutClassResolver, whose
            ' actions return the previous result.
            accessor.result = EmptyType.Result

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_actionlist_putdouble
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            End If
            Return False
        End Function

       ''' <summary>
       ''' List variant: only param1, the single Value, is used, and a second script argument is
       ''' ignored.
       ''' </summary>
       Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Object
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim prev = accessor.prev
            Dim obj = prev.result.Obj
            obj.PutDouble(param1)

            ' Set only after PutDouble returns; an exception from the call leaves result and
            ' resolved unchanged.
            accessor.result = EmptyType.Result

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
