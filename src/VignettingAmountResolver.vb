' Surfaces the VignettingAmount of Camera RAW open options as an Integer value in script element
' resolution. One nested action is registered when metadata is initialised. It accepts a step only
' when the preceding result is typed as Camera RAW open options. It then reads the amount from
' that object, wraps it with IntegerType.Result and marks the accessor resolved.
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class VignettingAmountResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Passing Nothing leaves the action without extra attributes; its types are fixed by its
        ' constructor.
        Dim a As New action_camerarawopenoptions_vignettingamount(Nothing)
        _actions.Add(a)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "VignettingAmount"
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
            Return "photoshop.vignettingamount"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return VignettingAmountResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "vignettingamount"
        End Get
    End Property

    Public Class action_camerarawopenoptions_vignettingamount
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Eligibility rests solely on the previous result's TypeId; resolver, scope and
            ' context are ignored here.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' Late-bound member access: the property is looked up on the runtime object, not
            ' checked at compile time.
            Dim obj As Object = subject.VignettingAmount
            accessor.result = IntegerType.Result(obj)
            ' The accessor keeps both the result and the resolved flag, and the same result is
            ' also returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
