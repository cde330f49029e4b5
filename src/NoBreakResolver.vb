' Reads the NoBreak flag of a text item and returns it as a boolean value. The exported resolver
' supplies the metadata, and InitializeMetadata registers one nested action. That action handles a
' step only when the previous chain result carries the text item type id, wraps obj.NoBreak with
' BooleanType.Result, stores it in the accessor, marks it resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class NoBreakResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_textitem_nobreak
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' Declares a text item input and a boolean output, the same ids the resolver reports
            ' below.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            ' The type id is the only selection test, so any accessor mode reaches Execute.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' The value is read only: an assignment through this action is not applied, and the
            ' current flag is returned instead.
            Dim obj = accessor.prev.result.Obj
            Dim r = obj.NoBreak
            accessor.result = BooleanType.Result(r)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String

        Get
            Return "NoBreak"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String

        Get
            ' Matches the one action registered in InitializeMetadata.
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String

        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.nobreak"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "nobreak"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()

        Dim a_textitem_nobreak As New action_textitem_nobreak(Nothing)
        _actions.Add(a_textitem_nobreak)
    End Sub
End Class
