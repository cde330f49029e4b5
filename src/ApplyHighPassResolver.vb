' Exposes a high-pass filter as a script element acting on an art layer, and MEF discovers it
' through the IElementResolver export. InitializeMetadata registers one action with a single
' DoubleType Radius parameter. The nested action runs only when the previous element produced an
' art layer. It passes the unquoted radius to that layer object and resolves to an empty result.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

' Export for MEF
<Export(GetType(IElementResolver))>
Public Class ApplyHighPassResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Action whose declared input is art layer and whose output is the empty type.
    ''' </summary>
    Public Class action_artlayer_applyhighpass
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Requires the previous element's result to be an art layer; otherwise the action
            ' declines.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Single slot matching Radius, handed on as a string after UndoubleQuotes.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)

            ' Late-bound call through Object: ApplyHighPass and its one-argument form are looked
            ' up on the layer object only at run time.
            Dim obj As Object = accessor.prev.result.Obj
            obj.ApplyHighPass(param1)

            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_applyhighpass = New action_artlayer_applyhighpass(ResolverActionAttributes.None)
        ' Declared as DoubleType and added first, so it fills param1.
        Dim param1 = New ElementResolverParameter("Radius", DoubleType.Id, False)
        action_artlayer_applyhighpass.Add(param1)
        MyBase._actions.Add(action_artlayer_applyhighpass)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyHighPass"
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
    ''' TypeId returns this shared string, keeping both identical.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applyhighpass"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applyhighpass"
        End Get
    End Property
End Class
