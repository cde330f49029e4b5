' Reads ColorSpace from either of two subjects, a camera-raw options value or a PhotoCD options
' value, and returns a result whose type depends on the subject. The resolver registers one action
' per subject. The ids in SubjectTypeIds and ResultTypeIds line up pairwise, in the same order.
' CanHandle picks the action by the TypeId of the preceding result, and that action's Execute
' wraps the property with its own result type.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The Export attribute publishes the class as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ColorSpaceResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The camera-raw action is added first and the PhotoCD action second, the same order as
        ' both id lists.
        Dim action_camerarawopenoptions_colorspace As New action_camerarawopenoptions_colorspace(ResolverActionAttributes.None)
        _actions.Add(action_camerarawopenoptions_colorspace)
        Dim action_photocdopenoptions_colorspace As New action_photocdopenoptions_colorspace(ResolverActionAttributes.None)
        _actions.Add(action_photocdopenoptions_colorspace)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ColorSpace"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Two subject ids; the first maps to the first result id below and the second to the
            ' second.
            Return PhotoshopCameraRAWOpenOptionsType.Id & "," & PhotoshopPhotoCDOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Unlike the sibling resolvers, there are two result ids, because each action wraps
            ' with a different type.
            Return PhotoshopPsColorSpaceTypeType.Id & "," & PhotoshopPsPhotoCDColorSpaceType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' TypeId returns this shared id; ImageKeys uses the bare lowercase name.
            Return "photoshop.colorspace"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "colorspace"
        End Get
    End Property

    Public Class action_camerarawopenoptions_colorspace
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Camera-raw options produce PhotoshopPsColorSpaceTypeType, the first result id
            ' listed.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, PhotoshopPsColorSpaceTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only camera-raw options results; if the two subject ids differ, at most one
            ' action matches a given input.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.ColorSpace
            ' Wrapped with the camera-raw result type, not the PhotoCD one.
            accessor.result = PhotoshopPsColorSpaceTypeType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_photocdopenoptions_colorspace
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PhotoCD options produce PhotoshopPsPhotoCDColorSpaceType, the second result id
            ' listed.
            MyBase.New("photocdopenoptions", attributes, PhotoshopPhotoCDOpenOptionsType.Id, PhotoshopPsPhotoCDColorSpaceType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' For example, a preceding PhotoCD options result fails the camera-raw action, passes
            ' here, and so gets the PhotoCD result type.
            If accessor.prev.result.TypeId = PhotoshopPhotoCDOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            ' The member name is the same as in the camera-raw action; only the wrapping differs.
            Dim o = s.ColorSpace
            ' Swapping this wrapper for the camera-raw one would break the pairing advertised in
            ' ResultTypeIds.
            accessor.result = PhotoshopPsPhotoCDColorSpaceType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
