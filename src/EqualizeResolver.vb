' Exposes Equalize as a parameterless command on Photoshop art layers. One action is registered.
' It runs only when the previous result's TypeId is exactly the art-layer type, invokes Equalize
' on that object through late binding, and produces an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

<Export(GetType(IElementResolver))>
Public Class EqualizeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Photoshop.artlayer.equalize
        Dim action1 As New action_artlayer_equalize(0)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Equalize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result type is declared as empty because Execute discards anything Equalize
            ' returns and always produces EmptyType.Result().
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.equalize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "equalize"
        End Get
    End Property

    Public Class action_artlayer_equalize
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Type ids are compared as exact strings, so any other subject leaves this action
            ' unused.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim target As Object = accessor.prev.result.Obj
            ' This is a late-bound call because target is typed Object, so Equalize is resolved at
            ' run time and any return value is ignored. An object without that method raises
            ' MissingMemberException.
            target.Equalize()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
