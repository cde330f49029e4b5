' Exposes the GreenHue member of camera raw open options to scripts as an integer result. The
' resolver is exported through MEF as an IElementResolver and registers one action in
' InitializeMetadata. That action's CanHandle accepts only a previous result whose type id is the
' camera raw open options type. Execute then reads GreenHue from that result's object and wraps it
' with IntegerType.Result.
#Region "Imports"

Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.photoshop.types

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class GreenHueResolver
    Inherits AbstractPhotoshopResolver


#Region "Type Resolver Interface Implementations"

    ''' <summary>
    ''' With one action, SubjectTypeIds and ResultTypeIds each hold a single id instead of a
    ''' comma-joined list.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_camerarawopenoptions_greenhue As New action_camerarawopenoptions_greenhue(0)
        _actions.Add(action_camerarawopenoptions_greenhue)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GreenHue"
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
            Return "photoshop.greenhue"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

#End Region

#Region "ImageKeys"

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "greenhue"
        End Get
    End Property

#End Region

    Public Class action_camerarawopenoptions_greenhue
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids passed here are the same ids the resolver reports through
            ' SubjectTypeIds and ResultTypeIds, so the two must be changed together.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Depends on accessor.prev being set, because it is read without a null check.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subjectObject = accessor.prev.result.Obj
            Dim x As Object = subjectObject.GreenHue()
            accessor.result = IntegerType.Result(x)
            ' Marking the accessor resolved records that this step produced its value. The same
            ' wrapped result is both stored on the accessor and returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
