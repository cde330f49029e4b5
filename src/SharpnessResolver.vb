' Reads the sharpness value of a Camera Raw open-options object and produces an integer script
' result. InitializeMetadata registers a single action that takes no arguments. CanHandle admits
' the action only when the previous element yielded open options. Execute performs a late-bound
' property read and wraps the value with IntegerType. Id backs TypeId, so both report the same
' string.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class SharpnessResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The registered action has no ElementResolverParameter entries, so the script supplies no
    ''' arguments to this element.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' photoshop.camerarawopenoptions.property
        Dim actioncamerarawopenoptionssharpness As action_camerarawopenoptions_sharpness = New action_camerarawopenoptions_sharpness(0)
        _actions.Add(actioncamerarawopenoptionssharpness)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Sharpness"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopCameraRAWOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.sharpness"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "sharpness"
        End Get
    End Property

    Public Class action_camerarawopenoptions_sharpness
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result type ids passed to the base constructor must agree with
            ' SubjectTypeIds and ResultTypeIds for the resolver to be matched consistently.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's type id is checked; every other id returns False.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim rawResult As Object = accessor.prev.result.Obj
            ' Because rawResult is Object, Sharpness is looked up on the underlying object at run
            ' time rather than checked at compile time.
            Dim r As Object = rawResult.Sharpness
            accessor.result = IntegerType.Result(r)
            ' The result is assigned and flagged resolved before the same object is returned, so
            ' the accessor and the return value agree.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
