' Exposes a Temperature element that reads the Temperature value from Photoshop Camera Raw open
' options produced by the preceding step and returns it as an integer result. InitializeMetadata
' registers one nested action. CanHandle accepts only a Camera Raw options previous result, and
' Execute reads the value, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' MEF Export lets composition discover this resolver as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class TemperatureResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_camerarawopenoptions_temperature = _
            New action_camerarawopenoptions_temperature(ResolverActionAttributes.None)
        _actions.Add(action_camerarawopenoptions_temperature)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Temperature"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopCameraRAWOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Declared as the integer type; Execute wraps the value with IntegerType.Result to
            ' match.
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.temperature"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "temperature"
        End Get
    End Property

    Public Class action_camerarawopenoptions_temperature
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' accessor.prev must be set, since its result is read without a check.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' The value is passed on as read; setting resolved marks this step done on the
            ' accessor.
            Dim o = subject.Temperature
            accessor.result = IntegerType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
