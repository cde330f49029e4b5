' Adds an AdjustColorBalance operation for art layers to the scripting engine, discovered through
' the MEF export of IElementResolver. InitializeMetadata registers a single action with four
' parameters, Shadows, Midtones, Highlights and PreserveLuminosity, each typed with ObjectType.Id.
' CanHandle checks that the previous element yielded an art layer. Execute forwards the four
' unquoted arguments to that layer's AdjustColorBalance method and leaves an empty result on the
' accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class AdjustColorBalanceResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_adjustcolorbalance As New action_artlayer_adjustcolorbalance(0)
        ' The order of these Add calls, Shadows, Midtones, Highlights, then PreserveLuminosity, is
        ' the order Execute reads back as param1 through param4.
        Dim param_action_artlayer_adjustcolorbalance_shadows As New ElementResolverParameter("Shadows", ObjectType.Id, false)
        action_artlayer_adjustcolorbalance.Add(param_action_artlayer_adjustcolorbalance_shadows)

        Dim param_action_artlayer_adjustcolorbalance_midtones As New ElementResolverParameter("Midtones", ObjectType.Id, false)
        action_artlayer_adjustcolorbalance.Add(param_action_artlayer_adjustcolorbalance_midtones)

        Dim param_action_artlayer_adjustcolorbalance_highlights As New ElementResolverParameter("Highlights", ObjectType.Id, false)
        action_artlayer_adjustcolorbalance.Add(param_action_artlayer_adjustcolorbalance_highlights)

        Dim param_action_artlayer_adjustcolorbalance_preserveluminosity As New ElementResolverParameter("PreserveLuminosity", ObjectType.Id, false)
        action_artlayer_adjustcolorbalance.Add(param_action_artlayer_adjustcolorbalance_preserveluminosity)

        _actions.Add(action_artlayer_adjustcolorbalance)
    End Sub

    Public Class action_artlayer_adjustcolorbalance
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then

                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Shadows is a Visual Basic keyword, so the local name is bracketed to be usable as an
            ' identifier.
            Dim [shadows] As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim midtones As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim highlights As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim preserveLuminosity As String = ScriptUtils.UndoubleQuotes(accessor.param4)
            ' The subject is the object produced by the preceding element; CanHandle has already
            ' confirmed that its type id is the art-layer id.
            Dim subjectObj = accessor.prev.result.Obj

            ' If Obj is typed as Object, this call is bound late, at run time, against the layer
            ' object's AdjustColorBalance member.
            subjectObj.AdjustColorBalance([shadows], midtones, highlights, preserveLuminosity)
            accessor.result = EmptyType.Result()

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AdjustColorBalance"
        End Get
    End Property

    ''' <summary>
    ''' The subject and result ids here match those passed to the action's base constructor: art
    ''' layer in, empty out.
    ''' </summary>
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
            Return "photoshop.adjustcolorbalance"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "adjustcolorbalance"
        End Get
    End Property

End Class
