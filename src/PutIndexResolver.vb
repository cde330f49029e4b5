' Adds a "PutIndex" element for Photoshop action references, built like the PutIdentifier
' resolver. Its one action is chosen when the preceding result's type id is the action reference
' type. It forwards the unquoted DesiredClass and Value strings to PutIndex and sets an empty
' result.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Imports uiacore

<Export(GetType(IElementResolver))>
Public Class PutIndexResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' DesiredClass comes first and Value second, the same order Execute reads as param1 and
    ''' param2.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_actionreference_putindex = New action_actionreference_putindex(0)
        Dim parameterDesiredClass = New ElementResolverParameter("DesiredClass", IntegerType.Id)
        Dim parameterValue = New ElementResolverParameter("Value", IntegerType.Id)
        action_actionreference_putindex.Add(parameterDesiredClass)
        action_actionreference_putindex.Add(parameterValue)
        _actions.Add(action_actionreference_putindex)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PutIndex"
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
            Return "photoshop.putindex"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return PutIndexResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "putindex"
        End Get
    End Property


    Public Class action_actionreference_putindex
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Boolean

            ' Only an action reference qualifies; descriptors and lists fall through to False.
            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then
                Return True
            End If
            Return False
        End Function

       Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Object
            ' Both arguments are unquoted but left as strings, with no integer parsing despite the
            ' IntegerType declarations.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim prev = accessor.prev
            Dim obj = prev.result.Obj
            obj.PutIndex(param1, param2)

            ' Reached only after PutIndex returns; an exception from the call leaves result and
            ' resolved untouched.
            accessor.result = EmptyType.Result

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
