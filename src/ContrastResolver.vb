' Reads the Contrast setting of Camera Raw open options and returns it as an integer result,
' through one exported resolver action that has no write branch. InitializeMetadata registers that
' action. CanHandle accepts only a previous result of the Camera Raw open options type, and
' Execute reads Contrast from that result's object and stores the wrapped value on the accessor.
Option Explicit On
Option Strict Off

Imports cyrevan.script.common
Imports System
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class ContrastResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Created with attribute value 0 and stored in _actions; this is the resolver's only
        ' action.
        Dim action_camerarawopenoptions_contrast = New action_camerarawopenoptions_contrast(CType(0, ResolverActionAttributes))
        _actions.Add(action_camerarawopenoptions_contrast)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Contrast"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopCameraRAWOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Declares IntegerType to match the wrapping done in Execute and the type given to the
            ' action's constructor.
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.contrast"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "contrast"
        End Get
    End Property

    Class action_camerarawopenoptions_contrast
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any subject type other than Camera Raw open options is refused; for example, a
            ' document result gives False.
            If (accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' No explicit CInt is applied; the property value goes to IntegerType.Result exactly
            ' as it was read.
            Dim result = subject.Contrast
            accessor.result = IntegerType.Result(result)
            ' The result is stored before resolved is set, and that same object is returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' End Of Action

End Class ' End of Reslver
