' Exposes a "FlipRowOrder" element that reads from BMP save options objects. Its single action
' accepts a previous result whose TypeId is PhotoshopBMPSaveOptionsType.Id. Execute then fetches
' FlipRowOrder from the wrapped object through late binding. It stores the value as a boolean
' result, marks the step resolved and returns it.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class FlipRowOrderResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_bmpsaveoptions_fliproworder(ResolverActionAttributes.None))
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "FlipRowOrder"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A single Id needs no comma joining, unlike the resolvers in this program that accept
            ' several subject types.
            Return PhotoshopBMPSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.fliproworder"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "fliproworder"
        End Get
    End Property

    ' action_bmpsaveoptions_fliproworder
    'Property
    'PhotoshopBMPSaveOptionsType
    'BooleanType
    'PhotoshopBMPSaveOptionsType
    'BooleanType
    Public Class action_bmpsaveoptions_fliproworder
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Declares BooleanType.Id as the result type, which must agree with ResultTypeIds and
            ' with the wrapping done in Execute.
            MyBase.New("bmpsaveoptions", attributes, PhotoshopBMPSaveOptionsType.Id, BooleanType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Relies on accessor.prev and its result being set; only the type Id is compared, not
            ' the object itself.
            If accessor.prev.result.TypeId = PhotoshopBMPSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' The member is resolved at run time, so a wrapped object lacking FlipRowOrder raises
            ' MissingMemberException here.
            Dim result As Object = obj.FlipRowOrder()

            ' The raw return goes to BooleanType.Result unconverted, so any coercion to a boolean
            ' happens there.
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    '-------------------

End Class
