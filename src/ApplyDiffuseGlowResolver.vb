' Lets scripts apply ApplyDiffuseGlow to an art layer through an element resolver, exported via
' MEF as an IElementResolver. InitializeMetadata registers one nested action with three integer
' parameters: Graininess, GlowAmount and ClearAmount. Execute reads them back positionally as
' param1 to param3. CanHandle allows the action only when the previous element produced an art
' layer. Execute then passes the values to that layer's filter and returns an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyDiffuseGlowResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_artlayer_applydiffuseglow
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Boolean
            ' Only the previous result's type id decides whether this action applies.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Object
            ' Although the metadata declares these parameters as integers, each one is read here
            ' as a String after UndoubleQuotes.
            Dim graininess As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim glowAmount As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim clearAmount As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim obj As Object = accessor.prev.result.Obj
            ' The call is late-bound on an Object, and the three values go through as strings. For
            ' example, a GlowAmount of 5 reaches the layer as text rather than as an Integer.
            obj.ApplyDiffuseGlow(graininess, glowAmount, clearAmount)
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim member As New action_artlayer_applydiffuseglow(0)
        ' The order of these Add calls fixes Graininess as param1, GlowAmount as param2 and
        ' ClearAmount as param3, which is the order Execute reads them in.
        Dim param1 As New ElementResolverParameter("Graininess", IntegerType.Id, False)
        member.Add(param1)
        Dim param2 As New ElementResolverParameter("GlowAmount", IntegerType.Id, False)
        member.Add(param2)
        Dim param3 As New ElementResolverParameter("ClearAmount", IntegerType.Id, False)
        member.Add(param3)
        _actions.Add(member)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyDiffuseGlow"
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
            Return "photoshop.applydiffuseglow"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applydiffuseglow"
        End Get
    End Property
End Class
