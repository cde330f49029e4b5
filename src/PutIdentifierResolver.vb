' Adds a "PutIdentifier" element that applies only to Photoshop action references. Its single
' registered action accepts the element when the preceding result is an action reference. It then
' passes the unquoted DesiredClass and Value arguments, in that order, to the reference's
' PutIdentifier and produces an empty result.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Imports uiacore

<Export(GetType(IElementResolver))>
Public Class PutIdentifierResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' DesiredClass is added before Value to match the param1, param2 order that Execute forwards.
    ''' Swapping the Add calls would change the declared signature without changing what Execute
    ''' passes.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_actionreference_putidentifier = New action_actionreference_putidentifier(0)
        Dim parameterDesiredClass = New ElementResolverParameter("DesiredClass", IntegerType.Id)
        Dim parameterValue = New ElementResolverParameter("Value", IntegerType.Id)
        action_actionreference_putidentifier.Add(parameterDesiredClass)
        action_actionreference_putidentifier.Add(parameterValue)
        _actions.Add(action_actionreference_putidentifier)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PutIdentifier"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopActionReferenceType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.putidentifier"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return PutIdentifierResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "putidentifier"
        End Get
    End Property


    Public Class action_actionreference_putidentifier
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Boolean

            ' A previous result of any other type, including a descriptor or list, makes this
            ' resolver decline the element.
            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then
                Return True
            End If
            Return False
        End Function

       Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Object
            ' Both arguments stay strings after unquoting even though they are declared as
            ' IntegerType. No parsing happens here, so a malformed number is not rejected at this
            ' point.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim prev = accessor.prev
            Dim obj = prev.result.Obj
            obj.PutIdentifier(param1, param2)

            ' The reference is not returned, so the element's value is empty once the identifier
            ' has been put.
            accessor.result = EmptyType.Result

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
