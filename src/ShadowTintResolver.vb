' Reads the shadow tint of a Camera Raw open-options object as a script element whose result is an
' integer. InitializeMetadata registers a single action with no parameters. CanHandle accepts only
' when the preceding element's result carries the open-options type id. Execute then reads the
' property from that object and wraps the value as an integer result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ShadowTintResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' No ElementResolverParameter entries are added, so the element takes no arguments and only
    ''' the subject object determines the result.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' photoshop.camerarawopenoptions.property
        Dim actioncamerarawopenoptionsshadowtint As action_camerarawopenoptions_shadowtint = New action_camerarawopenoptions_shadowtint(0)
        _actions.Add(actioncamerarawopenoptionsshadowtint)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ShadowTint"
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
            Return "photoshop.shadowtint"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "shadowtint"
        End Get
    End Property

    Public Class action_camerarawopenoptions_shadowtint
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result type ids given here match the resolver's SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The type ids are compared as strings; a previous result of any other type returns
            ' False.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim rawResult As Object = accessor.prev.result.Obj
            ' This is a late-bound read on an Object: the property is resolved on the underlying
            ' object at run time, and IntegerType.Result wraps whatever value comes back.
            Dim r As Object = rawResult.ShadowTint
            accessor.result = IntegerType.Result(r)
            ' result is assigned before resolved is set, and the same object is returned, so the
            ' accessor and the caller hold one value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
