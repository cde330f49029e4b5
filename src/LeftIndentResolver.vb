' Reads the left indent of a text item for scripts as a double-typed result. InitializeMetadata
' registers a single action. Its CanHandle accepts a step only when the previous result carries
' the text item type id. Execute fetches LeftIndent from the wrapped object by late binding and
' hands it to DoubleType.Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LeftIndentResolver
    Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Only one action is registered, which is why SubjectTypeIds names only the text item type.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim textItemAction As New action_textitem_leftindent(ResolverActionAttributes.None)
        _actions.Add(textItemAction)
    End Sub


    Public Overrides ReadOnly Property [Name]() As String
        Get
            Return "LeftIndent"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return DoubleType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.leftindent"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property [ImageKeys]() As String
        Get
            Return "leftindent"
        End Get
    End Property


    REM ----------------------------------------------------------------------------------------------------
    REM Actions
    REM ----------------------------------------------------------------------------------------------------

    Public Class action_textitem_leftindent
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The "textitem" key and the double result id match what the resolver reports in
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            ' There is no isSettingValue branch, unlike the path point direction actions, so every
            ' step here only reads the value.
            Dim obj As Object = accessor.prev.result.Obj
            ' The member is late bound: a wrapped object without LeftIndent fails only when the
            ' script runs, and the raw value goes to DoubleType.Result unconverted.
            Dim result As Object = obj.LeftIndent
            accessor.result = DoubleType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
