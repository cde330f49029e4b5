' Reads the Presentation flag from a Photoshop presentation options object and returns it as a
' boolean element. InitializeMetadata registers one action. Its CanHandle accepts only a previous
' result with the presentation options type id. Execute reads Presentation from the wrapped
' object, wraps it with BooleanType and marks the accessor resolved.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PresentationResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The action is built with attributes value 0 and, unlike the action in PosterizeResolver,
    ''' gets no parameter before it is registered.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_presentationoptions_presentation(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Presentation"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPresentationOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.presentation"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "presentation"
        End Get
    End Property

    'presentationoptions -> boolean
    Public Class action_presentationoptions_presentation
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("presentationoptions", attributes, PhotoshopPresentationOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Exact type id comparison, so this action declines every other subject type.
            If accessor.prev.result.TypeId = PhotoshopPresentationOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim result = obj.Presentation
            ' The value read goes straight to BooleanType.Result with no conversion here, unlike
            ' the string resolvers, which apply CStr first.
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
