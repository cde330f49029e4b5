' Exposes a text item's HyphenateCapitalWords flag as a Boolean element. The nested action accepts
' only a preceding text-item result and reads the flag late-bound from the wrapped object. It
' wraps the flag with BooleanType.Result, stores it on the accessor and sets resolved.
' InitializeMetadata registers that one action in the inherited _actions list, and the properties
' advertise the text-item subject, the Boolean result, the name and the lookup keys.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HyphenateCapitalWordsResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_textitem_hyphenatecapitalwords
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            ' Unlike the integer-valued hyphenation resolvers, this result type is the Boolean id,
            ' which matches ResultTypeIds.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' This is a late-bound read; the value goes to BooleanType.Result unchanged, so any
            ' conversion to Boolean is left to that call.
            Dim val As Object = obj.HyphenateCapitalWords
            accessor.result = script.common.BooleanType.Result(val)
            ' Setting resolved together with result leaves the accessor holding the outcome as
            ' well as returning it.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actiontextitemhyphenatecapitalwords = New action_textitem_hyphenatecapitalwords(0)
        _actions.Add(actiontextitemhyphenatecapitalwords)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HyphenateCapitalWords"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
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
            Return "photoshop.hyphenatecapitalwords"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "hyphenatecapitalwords"
        End Get
    End Property


End Class
