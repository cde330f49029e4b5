' Lets a script apply a radial blur to a Photoshop art layer. InitializeMetadata declares one
' action with three ordered parameters: Amount, BlurMethod and BlurQuality. When the previous
' element's result is an art layer, Execute collects the three arguments in that order and calls
' ApplyRadialBlur on the layer object. Every execution yields an empty result and marks the step
' resolved.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ApplyRadialBlurResolver
    Inherits AbstractPhotoshopResolver
    ' this resolver's ID 
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.applyradialblur"
        End Get
    End Property

    ' construct meta data
    Protected Overrides Sub InitializeMetadata()
        ' action artlayer.applyradialblur
        Dim action_artlayer_applyradialblur = New action_artlayer_applyradialblur(0)
        ' Amount, BlurMethod and BlurQuality are added in this order, and Execute maps
        ' accessor.param1, param2 and param3 onto them by position. Reordering these Add calls
        ' without changing Execute would swap the arguments.
        Dim action_artlayer_applyradialblur_param0 = New ElementResolverParameter("Amount", IntegerType.Id, False)
        action_artlayer_applyradialblur.Add(action_artlayer_applyradialblur_param0)
        Dim action_artlayer_applyradialblur_param1 = New ElementResolverParameter("BlurMethod", PhotoshopPsRadialBlurMethodType.Id, False)
        action_artlayer_applyradialblur.Add(action_artlayer_applyradialblur_param1)
        Dim action_artlayer_applyradialblur_param2 = New ElementResolverParameter("BlurQuality", PhotoshopPsRadialBlurQualityType.Id, False)
        action_artlayer_applyradialblur.Add(action_artlayer_applyradialblur_param2)
        _actions.Add(action_artlayer_applyradialblur)
    End Sub

    ' the resolver's name
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyRadialBlur"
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
            ' The instance TypeId and the shared Id are the same string,
            ' "photoshop.applyradialblur".
            Return Id
        End Get
    End Property

    ' icons names in UIF file
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applyradialblur"
        End Get
    End Property

    Public Class action_artlayer_applyradialblur
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's type id decides; nothing here inspects the parameter
            ' values before Execute runs.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Each argument is run through ScriptUtils.UndoubleQuotes before it is used.
            Dim param0 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param3)

            Dim obj As Object = accessor.prev.result.Obj
            ' Amount is declared as IntegerType but is passed as a string. The call is late-bound
            ' on an Object, so any conversion, or a missing member, shows up only at run time.
            obj.ApplyRadialBlur(param0, param1, param2)

            ' The return value matches ResultTypeIds (EmptyType.Id), so a chained step cannot get
            ' an art layer back from this action.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' END CLASS DEFINITION action_artlayer_applyradialblur

End Class ' end of class ApplyRadialBlurResolver
