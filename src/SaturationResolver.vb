' Registers a Saturation resolver that reads the Saturation property from Photoshop camera raw
' open options or from an HSB color. InitializeMetadata adds one parameterless action per subject
' type. The two actions differ only in how the value is wrapped: camera raw returns an IntegerType
' result and HSB color a DoubleType result. In each case CanHandle requires the previous step to
' be exactly that subject type, and Execute replaces the chain's value with the wrapped number.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition
Imports System.Runtime.InteropServices

<Export(GetType(IElementResolver))> _
Public Class SaturationResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Saturation"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Subject ids are listed in the same order as the result ids below: camera raw pairs
            ' with IntegerType, HSB color with DoubleType.
            Return PhotoshopCameraRAWOpenOptionsType.Id & "," & PhotoshopHSBColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Two result types, because the two actions wrap the same property differently.
            Return IntegerType.Id & "," & DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.saturation"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    '' resolver meta data
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "saturation"
        End Get
    End Property


    Protected Overrides Sub InitializeMetadata()
        ''''''''''''''''''''''''''''''''
        '' add action action_camerarawopenoptions_saturation
        Dim actionCamerarawopenoptionsSaturation = New action_camerarawopenoptions_saturation(ResolverActionAttributes.None)

        _actions.Add(actionCamerarawopenoptionsSaturation)

        ''''''''''''''''''''''''''''''''
        '' add action action_hsbcolor_saturation
        Dim actionHsbcolorSaturation = New action_hsbcolor_saturation(ResolverActionAttributes.None)

        _actions.Add(actionHsbcolorSaturation)
    End Sub

    '' action definitions
    ''''''''''''''''''''''''''''''''
    '' get Saturation property, applied to PhotoshopCameraRAWOpenOptionsType
    Public Class action_camerarawopenoptions_saturation
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Integer result, matching the IntegerType.Result call in Execute.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        '' need to override the can handle method
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Only an exact camera raw open options type id passes; HSB colors go to the other
            ' action.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If

            Return False
        End Function


        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim prevObj As Object = accessor.prev.result.Obj

            ' Late-bound read; the untyped value is passed to IntegerType.Result.
            Dim saturation = prevObj.Saturation

            ' Wrapped as an integer. Neither action checks isSettingValue, so Saturation is
            ' read-only here.
            accessor.result = IntegerType.Result(saturation)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    ''''''''''''''''''''''''''''''''
    '' get Saturation property, applied to PhotoshopHSBColorType
    Public Class action_hsbcolor_saturation
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Double result, matching the DoubleType.Result call below, unlike the integer camera
            ' raw action.
            MyBase.New("hsbcolor", attributes, PhotoshopHSBColorType.Id, DoubleType.Id)
        End Sub

        '' need to override the can handle method
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Exact comparison with the HSB color type id; camera raw options go to the other
            ' action.
            If accessor.prev.result.TypeId = PhotoshopHSBColorType.Id Then
                Return True
            End If

            Return False
        End Function


        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim prevObj As Object = accessor.prev.result.Obj

            Dim saturation = prevObj.Saturation

            ' The chain's value becomes the double, not the color object.
            accessor.result = DoubleType.Result(saturation)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

End Class
