' Lets scripts apply the ApplyBlur filter to an art layer through an element resolver, which MEF
' discovers via the IElementResolver export. InitializeMetadata adds one parameterless nested
' action. The host asks CanHandle first, which passes only when the previous element's result is
' an art layer. Execute then blurs that layer and hands back an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyBlurResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_artlayer_applyblur
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor takes the art layer type as subject and the empty type as
            ' result, matching the resolver's own properties below.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' Because obj is declared Object, this call is bound by name at run time against
            ' whatever Obj holds.
            obj.ApplyBlur()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim member As New action_artlayer_applyblur(0)
        _actions.Add(member)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyBlur"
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

    Public Shared ReadOnly Property Id As String
        Get
            ' This id string is also returned by TypeId, so changing it changes how the resolver
            ' is identified everywhere.
            Return "photoshop.applyblur"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applyblur"
        End Get
    End Property
End Class
