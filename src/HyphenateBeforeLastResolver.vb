' Exposes a text item's HyphenateBeforeLast value as an integer element. Its single nested action
' checks that the preceding step yielded a text-item result. It then reads HyphenateBeforeLast
' late-bound from that result's object, wraps it through IntegerType.Result and stores it on the
' accessor as resolved. InitializeMetadata adds that action to the inherited _actions list, and
' the read-only properties report the matching subject and result type ids plus the name and keys.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HyphenateBeforeLastResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_textitem_hyphenatebeforelast
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            ' Uses the action name textitem with a text-item subject and an integer result, the
            ' same pairing that SubjectTypeIds and ResultTypeIds report.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' obj is Object, so this member access is late-bound and fails at run time if the
            ' subject lacks the member.
            Dim val As Object = obj.HyphenateBeforeLast
            accessor.result = script.common.IntegerType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actiontextitemhyphenatebeforelast = New action_textitem_hyphenatebeforelast(0)
        _actions.Add(actiontextitemhyphenatebeforelast)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HyphenateBeforeLast"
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
            Return "photoshop.hyphenatebeforelast"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id, so the instance and the type agree on one string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "hyphenatebeforelast"
        End Get
    End Property


End Class
