' Exposes a text item's HyphenateAfterFirst setting as an integer element. The nested action
' accepts a preceding result only when its TypeId is the text-item id. It reads
' HyphenateAfterFirst from the wrapped object through late binding and stores the
' IntegerType-wrapped value on the accessor, setting resolved. InitializeMetadata registers the
' action once in the inherited _actions list, and the remaining properties give the resolver's
' name, keys and type ids.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HyphenateAfterFirstResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_textitem_hyphenateafterfirst
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            ' Several resolvers accept text items, and this check filters only on subject type, so
            ' the member read in Execute is what sets them apart.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' The member is resolved at run time on the Object-typed subject, and no conversion
            ' happens before IntegerType.Result.
            Dim val As Object = obj.HyphenateAfterFirst
            accessor.result = script.common.IntegerType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actiontextitemhyphenateafterfirst = New action_textitem_hyphenateafterfirst(0)
        _actions.Add(actiontextitemhyphenateafterfirst)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HyphenateAfterFirst"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.hyphenateafterfirst"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "hyphenateafterfirst"
        End Get
    End Property


End Class
