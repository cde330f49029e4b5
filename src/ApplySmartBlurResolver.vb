' Lets a script apply a smart blur to a Photoshop art layer. InitializeMetadata declares one
' action with four ordered parameters: Radius, Threshold, BlurQuality and Mode. When the previous
' element produced an art layer, Execute collects the four arguments in the same order and calls
' ApplySmartBlur on that layer. It then returns an empty result and marks the step resolved.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ApplySmartBlurResolver
    Inherits AbstractPhotoshopResolver
    ' this resolver's ID 
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.applysmartblur"
        End Get
    End Property

    ' construct meta data
    Protected Overrides Sub InitializeMetadata()
        ' action artlayer.applysmartblur
        Dim action_artlayer_applysmartblur = New action_artlayer_applysmartblur(0)
        ' Radius and Threshold are declared as DoubleType, and BlurQuality and Mode use their own
        ' enumeration types. Execute maps accessor.param1 through param4 onto these four by
        ' position, so their order must not change on one side only.
        Dim action_artlayer_applysmartblur_param0 = New ElementResolverParameter("Radius", DoubleType.Id, False)
        action_artlayer_applysmartblur.Add(action_artlayer_applysmartblur_param0)
        Dim action_artlayer_applysmartblur_param1 = New ElementResolverParameter("Threshold", DoubleType.Id, False)
        action_artlayer_applysmartblur.Add(action_artlayer_applysmartblur_param1)
        Dim action_artlayer_applysmartblur_param2 = New ElementResolverParameter("BlurQuality", PhotoshopPsSmartBlurQualityType.Id, False)
        action_artlayer_applysmartblur.Add(action_artlayer_applysmartblur_param2)
        Dim action_artlayer_applysmartblur_param3 = New ElementResolverParameter("Mode", PhotoshopPsSmartBlurModeType.Id, False)
        action_artlayer_applysmartblur.Add(action_artlayer_applysmartblur_param3)
        _actions.Add(action_artlayer_applysmartblur)
    End Sub

    ' the resolver's name
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplySmartBlur"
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
            ' TypeId returns the shared Id, "photoshop.applysmartblur".
            Return Id
        End Get
    End Property

    ' icons names in UIF file
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applysmartblur"
        End Get
    End Property

    Public Class action_artlayer_applysmartblur
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A step is accepted only when the previous result's type id equals the art-layer id.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Each of the four arguments goes through ScriptUtils.UndoubleQuotes and stays a
            ' String.
            Dim param0 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param4)

            Dim obj As Object = accessor.prev.result.Obj
            ' The two double-typed values are passed as strings. Because obj is typed Object, the
            ' late-bound call leaves conversion and member lookup to run time.
            obj.ApplySmartBlur(param0, param1, param2, param3)

            ' The empty result matches ResultTypeIds, and resolved=True tells the caller that the
            ' step is complete.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' END CLASS DEFINITION action_artlayer_applysmartblur

End Class ' end of class ApplySmartBlurResolver
