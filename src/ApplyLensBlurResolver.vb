' Exposes a lens blur filter as a script element on art layers, and MEF discovers it through the
' IElementResolver export. InitializeMetadata registers one action with twelve parameters, all
' declared as ObjectType. The nested action accepts an element only when the previous element
' produced an art layer. It then unquotes all twelve arguments in order, passes them positionally
' to that layer object, and resolves to an empty result. Parameter order is the only link between
' the metadata names and the values Execute sends, so the two lists must change together.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

' Export for MEF
<Export(GetType(IElementResolver))>
Public Class ApplyLensBlurResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Action that maps an art layer input to the empty type, the same pair the resolver reports in
    ''' SubjectTypeIds and ResultTypeIds.
    ''' </summary>
    Public Class action_artlayer_applylensblur
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only an art layer produced by the previous element qualifies; every other result
            ' type returns False.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Twelve slots read in sequence, from param1 (Source) to param12 (Monochromatic) as
            ' added in InitializeMetadata; each becomes a string after UndoubleQuotes regardless
            ' of its declared type.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim param4 As String = ScriptUtils.UndoubleQuotes(accessor.param4)
            Dim param5 As String = ScriptUtils.UndoubleQuotes(accessor.param5)
            Dim param6 As String = ScriptUtils.UndoubleQuotes(accessor.param6)
            Dim param7 As String = ScriptUtils.UndoubleQuotes(accessor.param7)
            Dim param8 As String = ScriptUtils.UndoubleQuotes(accessor.param8)
            Dim param9 As String = ScriptUtils.UndoubleQuotes(accessor.param9)
            Dim param10 As String = ScriptUtils.UndoubleQuotes(accessor.param10)
            Dim param11 As String = ScriptUtils.UndoubleQuotes(accessor.param11)
            Dim param12 As String = ScriptUtils.UndoubleQuotes(accessor.param12)

            ' ApplyLensBlur is bound late on the Object-typed layer, so all twelve arguments are
            ' matched by position against the runtime object's member only when this line runs; a
            ' count or order mismatch fails then.
            Dim obj As Object = accessor.prev.result.Obj
            obj.ApplyLensBlur(param1, param2, param3, param4, param5, param6, param7, param8, param9, param10, param11, param12)

            ' The call's return value is ignored and the element resolves to the empty type, in
            ' line with ResultTypeIds.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_applylensblur = New action_artlayer_applylensblur(ResolverActionAttributes.None)
        ' Every parameter here is declared ObjectType; because Execute passes them positionally,
        ' inserting or moving an Add call shifts every later value onto a different filter
        ' argument.
        Dim param1 = New ElementResolverParameter("Source", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param1)
        Dim param2 = New ElementResolverParameter("FocalDistance", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param2)
        Dim param3 = New ElementResolverParameter("InvertDepthMap", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param3)
        Dim param4 = New ElementResolverParameter("Shape", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param4)
        Dim param5 = New ElementResolverParameter("Radius", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param5)
        Dim param6 = New ElementResolverParameter("BladeCurvature", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param6)
        Dim param7 = New ElementResolverParameter("Rotation", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param7)
        Dim param8 = New ElementResolverParameter("Brightness", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param8)
        Dim param9 = New ElementResolverParameter("Threshold", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param9)
        Dim param10 = New ElementResolverParameter("Amount", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param10)
        Dim param11 = New ElementResolverParameter("Distribution", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param11)
        Dim param12 = New ElementResolverParameter("Monochromatic", ObjectType.Id, False)
        action_artlayer_applylensblur.Add(param12)
        ' Registering the action in the inherited _actions list makes it available to the
        ' resolver; until then the configured parameters are unused.
        MyBase._actions.Add(action_artlayer_applylensblur)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyLensBlur"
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
    ''' Shared identifier that TypeId also returns, so both give the same string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applylensblur"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applylensblur"
        End Get
    End Property
End Class
