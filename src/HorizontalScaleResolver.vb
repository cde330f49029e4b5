' Exposes a text item's HorizontalScale as an integer element. The nested action accepts only a
' preceding text-item result, reads HorizontalScale late-bound from its object, wraps it as an
' integer result on the accessor and marks it resolved. InitializeMetadata adds that action to the
' inherited _actions list. The properties advertise the text-item subject, the integer result, the
' HorizontalScale name and the lookup keys.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HorizontalScaleResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_textitem_horizontalscale
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            ' Takes a text item in and gives an integer out; these ids match what SubjectTypeIds
            ' and ResultTypeIds return.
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
            ' Because obj is Object, the member is found at run time, and a missing member
            ' surfaces as an exception at this line.
            Dim val As Object = obj.HorizontalScale
            accessor.result = script.common.IntegerType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        ' Zero is passed as the action's attributes, as in the sibling resolvers.
        Dim actiontextitemhorizontalscale = New action_textitem_horizontalscale(0)
        _actions.Add(actiontextitemhorizontalscale)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HorizontalScale"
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
            Return "photoshop.horizontalscale"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "horizontalscale"
        End Get
    End Property


End Class
