' Reads whether ligatures are on for a text item and returns that as a boolean-typed result.
' InitializeMetadata registers one action. CanHandle accepts only a previous result carrying the
' text item type id. Execute reads Ligatures from the wrapped object through late binding and
' passes it to BooleanType.Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LigaturesResolver
    Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' A single action, matching the single subject id returned by SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim textItemAction As New action_textitem_ligatures(ResolverActionAttributes.None)
        _actions.Add(textItemAction)
    End Sub


    Public Overrides ReadOnly Property [Name]() As String
        Get
            Return "Ligatures"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.ligatures"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property [ImageKeys]() As String
        Get
            Return "ligatures"
        End Get
    End Property


    REM ----------------------------------------------------------------------------------------------------
    REM Actions
    REM ----------------------------------------------------------------------------------------------------

    Public Class action_textitem_ligatures
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids here agree with SubjectTypeIds and ResultTypeIds of the
            ' enclosing resolver.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, BooleanType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Execute has no assignment branch, so a step marked as setting a value still only
            ' reads Ligatures.
            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound read: a missing member surfaces as a run-time exception, and resolved
            ' stays unset.
            Dim result As Object = obj.Ligatures
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
