' Lets a script apply the ripple filter to a Photoshop art layer. InitializeMetadata declares one
' action taking Amount and Size, in that order. CanHandle admits a step only if the previous
' result is an art layer. Execute then unquotes the two arguments, forwards them to ApplyRipple on
' the layer object, and records an empty, resolved result.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ApplyRippleResolver
    Inherits AbstractPhotoshopResolver
    ' this resolver's ID 
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.applyripple"
        End Get
    End Property

    ' construct meta data
    Protected Overrides Sub InitializeMetadata()
        ' action artlayer.applyripple
        Dim action_artlayer_applyripple = New action_artlayer_applyripple(0)
        ' Amount is the first parameter, so it is read from accessor.param1. Size, added next, is
        ' read from accessor.param2.
        Dim action_artlayer_applyripple_param0 = New ElementResolverParameter("Amount", IntegerType.Id, False)
        action_artlayer_applyripple.Add(action_artlayer_applyripple_param0)
        Dim action_artlayer_applyripple_param1 = New ElementResolverParameter("Size", PhotoshopPsRippleSizeType.Id, False)
        action_artlayer_applyripple.Add(action_artlayer_applyripple_param1)
        _actions.Add(action_artlayer_applyripple)
    End Sub

    ' the resolver's name
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyRipple"
        End Get
    End Property

    ' type ids of handlable subject
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    ' type ids of this resolver generated
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    ' type id of this resolver
    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' TypeId simply returns the shared Id.
            Return Id
        End Get
    End Property

    ' icons names in UIF file
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applyripple"
        End Get
    End Property

    Public Class action_artlayer_applyripple
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision rests only on the previous result's type id, which must equal the
            ' art-layer id.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Arguments are read in declaration order and passed through
            ' ScriptUtils.UndoubleQuotes.
            Dim param0 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param2)

            Dim obj As Object = accessor.prev.result.Obj
            ' Both values are passed as strings, even though Amount is declared IntegerType.
            ' Because the call is late-bound on an Object, binding and conversion happen at run
            ' time.
            obj.ApplyRipple(param0, param1)

            ' Setting resolved to True along with the empty result marks this step finished for
            ' the caller.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' END CLASS DEFINITION action_artlayer_applyripple

End Class ' end of class ApplyRippleResolver
