' Exposes a text item's Hyphenation flag as a Boolean element. The nested action accepts only a
' preceding text-item result and reads Hyphenation late-bound from its wrapped object. It wraps
' the flag with BooleanType.Result and records it on the accessor as resolved. InitializeMetadata
' registers that single action in the inherited _actions list, and the properties describe the
' text-item subject, the Boolean result, the name and the keys.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HyphenationResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_textitem_hyphenation
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            ' Filters only on the previous result's TypeId; the object itself is not read until
            ' Execute.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' obj is Object, so Hyphenation is looked up at run time, and the raw value is passed
            ' to BooleanType.Result without conversion here.
            Dim val As Object = obj.Hyphenation
            accessor.result = script.common.BooleanType.Result(val)
            accessor.resolved = True
            ' Returns the same object that was just stored on the accessor.
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actiontextitemhyphenation = New action_textitem_hyphenation(0)
        _actions.Add(actiontextitemhyphenation)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Hyphenation"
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
            Return "photoshop.hyphenation"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "hyphenation"
        End Get
    End Property


End Class
