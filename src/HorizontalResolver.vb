' Exposes the Horizontal setting of contact-sheet options as an integer element. The nested action
' accepts only a preceding result whose TypeId equals the contact-sheet-options id. It reads
' Horizontal from the wrapped object through late binding, wraps it with IntegerType.Result and
' flags the accessor as resolved. InitializeMetadata registers that one action in the inherited
' _actions list, and Name, ImageKeys and the id properties carry its identifiers.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HorizontalResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_contactsheetoptions_horizontal
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            ' This is an exact string comparison; a previous result of any other type returns
            ' False.
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            Dim val As Object = obj.Horizontal
            ' Integer wrapping happens inside IntegerType.Result, not here; val stays whatever the
            ' late-bound Horizontal returned.
            accessor.result = script.common.IntegerType.Result(val)
            accessor.resolved = True
            ' The same value is both kept on the accessor and returned to the caller.
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actioncontactsheetoptionshorizontal = New action_contactsheetoptions_horizontal(0)
        _actions.Add(actioncontactsheetoptionshorizontal)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Horizontal"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopContactSheetOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.horizontal"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "horizontal"
        End Get
    End Property


End Class
