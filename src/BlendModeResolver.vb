' Resolves the BlendMode member for two Photoshop subject kinds, art layers and layer sets, and
' produces the blend mode type for both. InitializeMetadata adds one action per subject to the
' inherited _actions list, in the same order as SubjectTypeIds. At resolution, each action's
' CanHandle checks the previous step's result type id. Execute then reads BlendMode from that
' result's wrapped object, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class BlendModeResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()
        Dim act_artlayer_blendmode As action_artlayer_blendmode = New action_artlayer_blendmode([Default])
         _actions.Add(act_artlayer_blendmode)

        Dim act_layerset_blendmode As action_layerset_blendmode = New action_layerset_blendmode([Default])
         _actions.Add(act_layerset_blendmode)

    End Sub

    
    Public Overrides ReadOnly Property Name As String
        Get
            Return "BlendMode"
        End Get
    End Property

    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Two ids joined by one comma, art layer first and layer set second, matching the
            ' registration order.
            Return PhotoshopArtLayerType.id + "," + PhotoshopLayerSetType.id
        End Get
    End Property

    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' A single result type, because both actions wrap their value with the same type.
            Return PhotoshopPsBlendModeType.id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.blendmode"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "blendmode"
        End Get
    End Property


    ''' <summary>
    ''' Handles art layers only; the subject id passed to the base constructor is the one CanHandle
    ''' tests.
    ''' </summary>
    Public Class action_artlayer_blendmode : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, cyrevan.script.photoshop.PhotoshopArtLayerType.id, cyrevan.script.photoshop.PhotoshopPsBlendModeType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' A layer set subject fails this test and is left to the layer set action.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' Execute itself does not check the type, so it depends on CanHandle having passed
            ' first.
            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.BlendMode
            accessor.result = PhotoshopPsBlendModeType.Result(nativeResult)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Identical to the art layer action except for the subject label and type id.
    ''' </summary>
    Public Class action_layerset_blendmode : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, cyrevan.script.photoshop.PhotoshopLayerSetType.id, cyrevan.script.photoshop.PhotoshopPsBlendModeType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.BlendMode
            accessor.result = PhotoshopPsBlendModeType.Result(nativeResult)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
 
