' Exposes the HangingPuntuation value of a text item as a Boolean script element, through one
' nested action registered in InitializeMetadata. The action accepts only when the previous
' element's result carries the text item type id. It then reads HangingPuntuation from that
' result's object, wraps it with BooleanType.Result and sets the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HangingPuntuationResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        ' There is only one action, so SubjectTypeIds names just the text item type id.
        Dim textitem As New action_textitem_hangingpuntuation(0)

        _actions.Add(textitem)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HangingPuntuation"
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
            ' Name, this id and ImageKeys share the HangingPuntuation spelling, lowercased in the
            ' id and the image key, so they must be renamed together.
            Return "photoshop.hangingpuntuation"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "hangingpuntuation"
        End Get
    End Property


    Public Class action_textitem_hangingpuntuation
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, BooleanType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only for a text item subject. The id tested here must match the one given
        ''' to MyBase.New above.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.HangingPuntuation
accessor.result = BooleanType.Result(___res)
' Resolved is set only after the Boolean result is stored, and Execute returns that stored value
' rather than the raw property.
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
