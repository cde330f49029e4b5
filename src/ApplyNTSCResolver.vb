' Adds a parameterless ApplyNTSC command for Photoshop art layers, discovered through MEF as an
' IElementResolver. InitializeMetadata registers a single action with no named parameters. When
' the preceding element produced an art layer, Execute calls ApplyNTSC on that layer through late
' binding and records the empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyNTSCResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ____action As action_artlayer_applyntsc
        ' The action takes no parameters, so Execute reads no positional arguments from the
        ' accessor.
        ____action = New action_artlayer_applyntsc(0)
        Me._actions.Add(____action)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyNTSC"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.applyntsc"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, keeping the static and instance identifiers consistent.
            Return Id()
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applyntsc"
        End Get
    End Property

    Public Class action_artlayer_applyntsc
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The check looks at accessor.prev.result.TypeId alone; the resolver, scope and
            ' context are unused.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Invoke method on the object
            Dim prev As Object = accessor.prev.result.Obj

            ' The method is bound at run time. If the layer object lacks it or it throws, the
            ' accessor is not updated.
            prev.ApplyNTSC()

            accessor.result = EmptyType.Result()
            ' Resolved is set only after the empty result is stored, and that result is what gets
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
