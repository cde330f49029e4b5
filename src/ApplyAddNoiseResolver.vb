' Exposes an art layer's ApplyAddNoise filter to scripts as an element resolver, exported through
' MEF as an IElementResolver so a composition container can discover it. InitializeMetadata
' registers one nested action with three parameters, Amount, Distribution and Monochromatic, in
' the same order that Execute reads back as param1 to param3. When a script is resolved, CanHandle
' accepts the element only if the previous element produced an art layer. Execute then applies the
' filter to that layer and reports an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyAddNoiseResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_artlayer_applyaddnoise
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The art layer subject and empty result given here must agree with SubjectTypeIds and
            ' ResultTypeIds further down.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Boolean
            ' Only the type id of the previous result is checked; the layer object itself is first
            ' used in Execute.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Object
            Dim amount As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim distribution As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim monochromatic As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim obj As Object = accessor.prev.result.Obj
            ' The call is late-bound because obj is typed Object, and all three values are passed
            ' as strings. For example, an Amount of 10 arrives as the text left after
            ' UndoubleQuotes, not as a Double.
            obj.ApplyAddNoise(amount, distribution, monochromatic)
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim member As New action_artlayer_applyaddnoise(0)
        ' Parameters are added in order, and that order fixes which one Execute sees as param1,
        ' param2 and param3. Reordering these lines swaps the arguments.
        Dim param1 As New ElementResolverParameter("Amount", DoubleType.Id, False)
        member.Add(param1)
        Dim param2 As New ElementResolverParameter("Distribution", PhotoshopPsNoiseDistributionType.Id, False)
        member.Add(param2)
        Dim param3 As New ElementResolverParameter("Monochromatic", BooleanType.Id, False)
        member.Add(param3)
        _actions.Add(member)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyAddNoise"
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
            Return "photoshop.applyaddnoise"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applyaddnoise"
        End Get
    End Property
End Class
