' Answers whether an action descriptor holds a given key, as a Boolean script element.
' InitializeMetadata builds the single action, attaches one parameter named Key, and only then
' adds the action to _actions. When the previous element's result is an action descriptor, Execute
' takes the key text from accessor.param1. It calls HasKey on the descriptor object and stores the
' answer as a Boolean result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HasKeyResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        Dim actiondescriptor As New action_actiondescriptor_haskey(0)

        ' Built and attached before the action goes into _actions, so the action is registered
        ' with its parameter already in place.
        Dim param1 As New ElementResolverParameter("Key", IntegerType.Id, False)

        actiondescriptor.Add(param1)
_actions.Add(actiondescriptor)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HasKey"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String

        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.haskey"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "haskey"
        End Get
    End Property


    Public Class action_actiondescriptor_haskey
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Like the other resolvers, this needs a previous element with a result. Only the
            ' action descriptor type id is accepted.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

' HasKey receives the text returned by ScriptUtils.UndoubleQuotes, not accessor.param1 itself.
Dim key as string = ScriptUtils.UndoubleQuotes(accessor.param1)
Dim ___prev = accessor.prev.result.Obj
' HasKey is called on whatever object the previous element produced, and its answer becomes the
' Boolean result.
Dim ___res = ___prev.HasKey(key)
accessor.result = BooleanType.Result(___res)
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
