' Exposes a Gaussian blur as a script element that works on an art layer, and MEF discovers it
' through the IElementResolver export. InitializeMetadata registers one action with a single
' Radius parameter. The nested action accepts only an art layer produced by the previous element.
' It then passes the unquoted radius to that layer object and resolves to an empty result.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

' Export for MEF
<Export(GetType(IElementResolver))>
Public Class ApplyGaussianBlurResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Action declaring art layer as its input type and the empty type as its output.
    ''' </summary>
    Public Class action_artlayer_applygaussianblur
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Declines unless the previous element's result type is art layer.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' The only argument slot, matching the Radius parameter; it is passed on as a string
            ' after UndoubleQuotes even though the parameter is declared DoubleType.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)

            ' ApplyGaussianBlur is resolved late against the Object-typed layer, so a wrong member
            ' name or argument count shows up only at run time.
            Dim obj As Object = accessor.prev.result.Obj
            obj.ApplyGaussianBlur(param1)

            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_applygaussianblur = New action_artlayer_applygaussianblur(ResolverActionAttributes.None)
        ' Radius is declared as DoubleType; it is the only parameter, so it maps to param1.
        Dim param1 = New ElementResolverParameter("Radius", DoubleType.Id, False)
        action_artlayer_applygaussianblur.Add(param1)
        MyBase._actions.Add(action_artlayer_applygaussianblur)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyGaussianBlur"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    ''' <summary>
    ''' TypeId returns this shared value, so both stay identical.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applygaussianblur"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applygaussianblur"
        End Get
    End Property
End Class
