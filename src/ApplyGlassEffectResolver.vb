' Exposes a glass distortion filter as a script element on art layers, and MEF discovers it
' through the IElementResolver export. InitializeMetadata registers one action with six ordered
' parameters: three integer-typed and three object-typed. When the previous element produced an
' art layer, the nested action strips each argument with UndoubleQuotes and passes all six to that
' layer object. It then resolves the element to an empty result.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

' Export for MEF
<Export(GetType(IElementResolver))>
Public Class ApplyGlassEffectResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Action from art layer to the empty type, matching the resolver's declared subject and result
    ''' types.
    ''' </summary>
    Public Class action_artlayer_applyglasseffect
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only an art layer from the previous element is handled; anything else returns False.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Six slots, in the same order as Distortion, Smoothness, Scaling, Invert, Texture and
            ' TextureFile in InitializeMetadata; every value is a string after UndoubleQuotes,
            ' whatever type its parameter declares.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim param4 As String = ScriptUtils.UndoubleQuotes(accessor.param4)
            Dim param5 As String = ScriptUtils.UndoubleQuotes(accessor.param5)
            Dim param6 As String = ScriptUtils.UndoubleQuotes(accessor.param6)

            ' The call is late-bound through Object, so ApplyGlassEffect must accept six arguments
            ' in this order on the runtime layer object, or the call fails when it runs.
            Dim obj As Object = accessor.prev.result.Obj
            obj.ApplyGlassEffect(param1, param2, param3, param4, param5, param6)

            ' The filter call's return value is not kept; the element resolves to the empty type.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_applyglasseffect = New action_artlayer_applyglasseffect(ResolverActionAttributes.None)
        ' The first three parameters are IntegerType, while Invert, Texture and TextureFile below
        ' are declared as ObjectType; the Add order defines the slot mapping used by Execute.
        Dim param1 = New ElementResolverParameter("Distortion", IntegerType.Id, False)
        action_artlayer_applyglasseffect.Add(param1)
        Dim param2 = New ElementResolverParameter("Smoothness", IntegerType.Id, False)
        action_artlayer_applyglasseffect.Add(param2)
        Dim param3 = New ElementResolverParameter("Scaling", IntegerType.Id, False)
        action_artlayer_applyglasseffect.Add(param3)
        Dim param4 = New ElementResolverParameter("Invert", ObjectType.Id, False)
        action_artlayer_applyglasseffect.Add(param4)
        Dim param5 = New ElementResolverParameter("Texture", ObjectType.Id, False)
        action_artlayer_applyglasseffect.Add(param5)
        Dim param6 = New ElementResolverParameter("TextureFile", ObjectType.Id, False)
        action_artlayer_applyglasseffect.Add(param6)
        MyBase._actions.Add(action_artlayer_applyglasseffect)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyGlassEffect"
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
    ''' Shared identifier, read without an instance and returned unchanged by TypeId.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applyglasseffect"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applyglasseffect"
        End Get
    End Property
End Class
