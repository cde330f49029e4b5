' Provides the VignettingMidpoint of a Camera RAW open options object as an Integer during script
' element resolution. A single nested action, added in InitializeMetadata, is consulted per step.
' CanHandle requires the previous step's result to carry the Camera RAW open options type id.
' Execute then reads the midpoint from that result's object and records the Integer result on the
' accessor.
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.common

''' <summary>
''' The Export attribute lets MEF pick this resolver up alongside the other IElementResolver
''' exports.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class VignettingMidpointResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_camerarawopenoptions_vignettingmidpoint(Nothing)
        _actions.Add(a)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "VignettingMidpoint"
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

    ''' <summary>
    ''' Shared so the identifier can be referenced without an instance; TypeId simply forwards to
    ''' it.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.vignettingmidpoint"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return VignettingMidpointResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "vignettingmidpoint"
        End Get
    End Property

    Public Class action_camerarawopenoptions_vignettingmidpoint
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a previous result typed as Camera RAW open options passes; every other type id
            ' returns False.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' Read via late binding, so a mismatch between the stored object and this member name
            ' surfaces as a runtime error.
            Dim obj As Object = subject.VignettingMidpoint
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
