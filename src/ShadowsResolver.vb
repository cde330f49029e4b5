' Reads the shadows setting of a Camera Raw open-options object as an integer-valued script
' element. One parameterless action is registered in InitializeMetadata. Its CanHandle accepts
' only a preceding result typed as open options. Execute fetches the property from the underlying
' object and stores the wrapped integer on the accessor. TypeId returns the shared Id.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ShadowsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Only one action is registered and it declares no parameters, so the element is a plain
    ''' property read on its subject.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' photoshop.camerarawopenoptions.property
        Dim actioncamerarawopenoptionsshadows As action_camerarawopenoptions_shadows = New action_camerarawopenoptions_shadows(0)
        _actions.Add(actioncamerarawopenoptionsshadows)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Shadows"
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
            Return "photoshop.shadows"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "shadows"
        End Get
    End Property

    Public Class action_camerarawopenoptions_shadows
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor receives the open-options type as subject and IntegerType.Id as
            ' result, the same pair that the resolver's properties report.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Acceptance depends only on the previous result's TypeId string; anything else
            ' returns False.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim rawResult As Object = accessor.prev.result.Obj
            ' rawResult is Object, so Shadows is resolved by late binding at run time; a subject
            ' object without that member fails here.
            Dim r As Object = rawResult.Shadows
            accessor.result = IntegerType.Result(r)
            ' The wrapped value is stored on the accessor and flagged resolved before the same
            ' object is returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
