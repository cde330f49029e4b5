' Exposes a text item's HyphenateWordsLongerThan value as an integer element. The nested action
' accepts a preceding result only if its TypeId is the text-item id. It reads the member
' late-bound from the wrapped object, wraps it through IntegerType.Result and leaves it on the
' accessor marked resolved. InitializeMetadata adds the single action to the inherited _actions
' list, and the properties report the name, keys and the text-item and integer type ids.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HyphenateWordsLongerThanResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_textitem_hyphenatewordslongerthan
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            ' This is string equality on TypeId, so a subject that is not a text item gets False.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' The member is bound at run time because obj is Object, and a missing member raises
            ' an exception at this point.
            Dim val As Object = obj.HyphenateWordsLongerThan
            accessor.result = script.common.IntegerType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actiontextitemhyphenatewordslongerthan = New action_textitem_hyphenatewordslongerthan(0)
        ' The action is registered with zero as its attributes value.
        _actions.Add(actiontextitemhyphenatewordslongerthan)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HyphenateWordsLongerThan"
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
            ' Holds the shared id string; TypeId below returns this same value.
            Return "photoshop.hyphenatewordslongerthan"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "hyphenatewordslongerthan"
        End Get
    End Property


End Class
