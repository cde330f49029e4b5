' Makes AdjustCurves callable on art layers from scripts via a MEF-exported resolver.
' InitializeMetadata defines one action taking a single CurveShape parameter and adds it to the
' inherited _actions list. When the preceding element's result is an art layer, Execute unquotes
' the argument and applies AdjustCurves to the layer. It then stores an empty result and marks the
' accessor as resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class AdjustCurvesResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_adjustcurves As New action_artlayer_adjustcurves(0)
        Dim param_action_artlayer_adjustcurves_curveshape As New ElementResolverParameter("CurveShape", ObjectType.Id, false)
        action_artlayer_adjustcurves.Add(param_action_artlayer_adjustcurves_curveshape)

        _actions.Add(action_artlayer_adjustcurves)
    End Sub

    Public Class action_artlayer_adjustcurves
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The base constructor receives the string "artlayer", the attributes, the art-layer
            ' subject id and the empty result id; SubjectTypeIds and ResultTypeIds below return
            ' the same two ids.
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
            ' CurveShape is passed through as the unquoted string from param1, whatever its
            ' contents; no shape checking happens in this method.
            Dim curveShape As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim subjectObj = accessor.prev.result.Obj

            subjectObj.AdjustCurves(curveShape)
            accessor.result = EmptyType.Result()

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AdjustCurves"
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
            ' Id is shared so it can be read without an instance, and TypeId returns the same
            ' string.
            Return "photoshop.adjustcurves"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "adjustcurves"
        End Get
    End Property

End Class
