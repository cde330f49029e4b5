' Calls ConvertToShape on a text item from a script step. One exported action is registered.
' CanHandle accepts only a previous result of the text item type, and Execute makes the call with
' no arguments and reports the empty result.
Option Explicit On
Option Strict Off

Imports cyrevan.script.common
Imports System
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class ConvertToShapeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_textitem_converttoshape = New action_textitem_converttoshape(CType(0, ResolverActionAttributes))
        ' This is the only action, and no parameters are added to it.
        _actions.Add(action_textitem_converttoshape)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ConvertToShape"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' EmptyType is declared because Execute returns no value, not the converted item.
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.converttoshape"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "converttoshape"
        End Get
    End Property

    Class action_textitem_converttoshape
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a text item result passes; any other TypeId gives False.
            If (accessor.prev.result.TypeId = PhotoshopTextItemType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' Called with no arguments; this resolver registers no parameters, so nothing is read
            ' from the accessor's params.
            subject.ConvertToShape()
            ' After the call, the step yields the empty result rather than the text item.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' End Of Action

End Class ' End of Reslver
