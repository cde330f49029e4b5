' Reads the RGB color out of a solid color value in a script chain. Its one action accepts only a
' preceding result typed as a solid color. It reads that object's RGB member by late binding and
' wraps what comes back as an RGB color result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class RGBResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        Dim a0 As New action_solidcolor_rgb(ResolverActionAttributes.None)
        _actions.Add(a0)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "RGB"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSolidColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopRGBColorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.rgb"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return RGBResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "rgb"
        End Get
    End Property

    Public Class action_solidcolor_rgb
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("solidcolor", attributes, PhotoshopSolidColorType.Id, PhotoshopRGBColorType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Selection depends only on the type id of the previous result in the chain; arguments
            ' are not examined.
            If accessor.prev.result.TypeId = PhotoshopSolidColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, _
                                         context As ElementContext, accessor As ElementAccessor) As Object

            ' The previous result's Obj is the underlying COM object. RGB is looked up at run
            ' time, so an exception from it is not caught here and reaches the caller.
            Dim score As Object = accessor.prev.result.Obj
            Dim rgb_res As Object = score.RGB
            ' The step is always marked resolved here, with no null fallback like the RGBColor
            ' resolver's.
            accessor.result = PhotoshopRGBColorType.Result(rgb_res)
            accessor.resolved = True
            Return accessor.result

        End Function
    End Class
End Class
