' Makes the GreenSaturation member of camera raw open options available as an integer result. The
' exported resolver registers one action in InitializeMetadata. That action accepts a previous
' result only when its type id is the camera raw open options id. Execute calls GreenSaturation on
' the previous result's object, wraps it with IntegerType.Result, sets the accessor's result and
' resolved flag, and returns the wrapped value.
#Region "Imports"

Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.photoshop.types

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class GreenSaturationResolver
    Inherits AbstractPhotoshopResolver


#Region "Type Resolver Interface Implementations"

    Protected Overrides Sub InitializeMetadata()
        ' The single registered action is the only route by which this resolver produces a value.
        Dim action_camerarawopenoptions_greensaturation As New action_camerarawopenoptions_greensaturation(0)
        _actions.Add(action_camerarawopenoptions_greensaturation)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GreenSaturation"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopCameraRAWOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.greensaturation"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so the instance and type identifiers cannot drift apart.
            Return Id
        End Get
    End Property

#End Region

#Region "ImageKeys"

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "greensaturation"
        End Get
    End Property

#End Region

    Public Class action_camerarawopenoptions_greensaturation
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor receives the subject name, attributes, subject type id and
            ' result type id, matching the resolver-level type lists.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Reads accessor.prev.result directly, so the action is meant to run only after a
            ' preceding step has produced a result.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subjectObject = accessor.prev.result.Obj
            Dim x As Object = subjectObject.GreenSaturation()
            ' The value from GreenSaturation goes straight to IntegerType.Result, so any
            ' conversion happens inside that factory.
            accessor.result = IntegerType.Result(x)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
