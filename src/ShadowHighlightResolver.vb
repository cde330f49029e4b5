' Runs a shadow/highlight adjustment on an art layer as a script element that yields no value.
' InitializeMetadata registers one nested action with ten named parameters. When resolving,
' CanHandle checks whether the preceding element produced an art layer. Execute then passes the
' ten arguments to that layer object through a late-bound call. TypeId returns the shared Id, so
' the instance and the type report the same identifier.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes this class under the IElementResolver contract, so a
''' composition container can discover it.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ShadowHighlightResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The parameters are added in the same order that Execute reads param1 through param10.
    ''' Inserting or reordering one here would shift every later argument passed to the layer.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' photoshop.artlayer.method
        Dim actionartlayershadowhighlight As action_artlayer_shadowhighlight = New action_artlayer_shadowhighlight(0)
        Dim actionartlayershadowhighlightParam1 As New ElementResolverParameter("ShadowAmount", ObjectType.Id, False)
        actionartlayershadowhighlight.Add(actionartlayershadowhighlightParam1)
        Dim actionartlayershadowhighlightParam2 As New ElementResolverParameter("ShadowWidth", ObjectType.Id, False)
        actionartlayershadowhighlight.Add(actionartlayershadowhighlightParam2)
        Dim actionartlayershadowhighlightParam3 As New ElementResolverParameter("ShadowRaduis", ObjectType.Id, False)
        actionartlayershadowhighlight.Add(actionartlayershadowhighlightParam3)
        Dim actionartlayershadowhighlightParam4 As New ElementResolverParameter("HighlightAmount", ObjectType.Id, False)
        actionartlayershadowhighlight.Add(actionartlayershadowhighlightParam4)
        Dim actionartlayershadowhighlightParam5 As New ElementResolverParameter("HighlightWidth", ObjectType.Id, False)
        actionartlayershadowhighlight.Add(actionartlayershadowhighlightParam5)
        Dim actionartlayershadowhighlightParam6 As New ElementResolverParameter("HighlightRaduis", ObjectType.Id, False)
        actionartlayershadowhighlight.Add(actionartlayershadowhighlightParam6)
        Dim actionartlayershadowhighlightParam7 As New ElementResolverParameter("ColorCorrection", ObjectType.Id, False)
        actionartlayershadowhighlight.Add(actionartlayershadowhighlightParam7)
        Dim actionartlayershadowhighlightParam8 As New ElementResolverParameter("MidtoneContrast", ObjectType.Id, False)
        actionartlayershadowhighlight.Add(actionartlayershadowhighlightParam8)
        Dim actionartlayershadowhighlightParam9 As New ElementResolverParameter("BlackClip", ObjectType.Id, False)
        actionartlayershadowhighlight.Add(actionartlayershadowhighlightParam9)
        Dim actionartlayershadowhighlightParam10 As New ElementResolverParameter("WhiteClip", ObjectType.Id, False)
        actionartlayershadowhighlight.Add(actionartlayershadowhighlightParam10)
        ' The action is added to the inherited _actions list only after all ten parameters are
        ' attached.
        _actions.Add(actionartlayershadowhighlight)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ShadowHighlight"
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
            Return "photoshop.shadowhighlight"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "shadowhighlight"
        End Get
    End Property

    Public Class action_artlayer_shadowhighlight
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor receives the art-layer subject type id and EmptyType.Id as the
            ' result type, matching the resolver's SubjectTypeIds and ResultTypeIds.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matching uses only the type id of the previous element's result; any other id
            ' returns False.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Each argument passes through ScriptUtils.UndoubleQuotes and stays a String; any
            ' conversion to numbers happens at run time inside the late-bound call.
            Dim ShadowAmount As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim ShadowWidth As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim ShadowRaduis As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim HighlightAmount As String = ScriptUtils.UndoubleQuotes(accessor.param4)
            Dim HighlightWidth As String = ScriptUtils.UndoubleQuotes(accessor.param5)
            Dim HighlightRaduis As String = ScriptUtils.UndoubleQuotes(accessor.param6)
            Dim ColorCorrection As String = ScriptUtils.UndoubleQuotes(accessor.param7)
            Dim MidtoneContrast As String = ScriptUtils.UndoubleQuotes(accessor.param8)
            Dim BlackClip As String = ScriptUtils.UndoubleQuotes(accessor.param9)
            Dim WhiteClip As String = ScriptUtils.UndoubleQuotes(accessor.param10)
            Dim rawResult As Object = accessor.prev.result.Obj
            ' rawResult is typed Object, so this call is late bound: the method is looked up on
            ' the layer object at run time, and a missing member or mismatched arguments fail
            ' there.
            rawResult.ShadowHighlight(ShadowAmount, ShadowWidth, ShadowRaduis, HighlightAmount, HighlightWidth, HighlightRaduis, ColorCorrection, MidtoneContrast, BlackClip, WhiteClip)
            ' With no value to return, the accessor gets an EmptyType result and is marked
            ' resolved before that result is returned.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
