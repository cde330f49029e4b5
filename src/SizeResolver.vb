' Maps one Size member onto three subject types, each with its own result type. Camera raw open
' options yield PhotoshopPsCameraRAWSizeType, gallery thumbnail options yield
' PhotoshopPsGalleryThumbSizeTypeType, and text items yield DoubleType. InitializeMetadata
' registers one nested action per subject. Each action's CanHandle tests the previous result's
' TypeId against its own subject constant, and its Execute reads obj.Size and wraps the value in
' the matching result type. SubjectTypeIds and ResultTypeIds list the three ids as comma-separated
' strings in the same order the actions are added.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class SizeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Handles camera raw open options; the member read is the same Size the other two actions use,
    ''' and only the wrapping type differs.
    ''' </summary>
    Public Class action_camerarawopenoptions_size
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, PhotoshopPsCameraRAWSizeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim obj = accessor.prev.result.Obj
            Dim ret = obj.Size
            ' The wrapper has to match the result type id given to the base constructor, because
            ' the next action's CanHandle looks at this result's TypeId.
            accessor.result = PhotoshopPsCameraRAWSizeType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_gallerythumbnailoptions_size
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, PhotoshopPsGalleryThumbSizeTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim obj = accessor.prev.result.Obj
            Dim ret = obj.Size
            ' Same Size read as the camera raw action, but wrapped as
            ' PhotoshopPsGalleryThumbSizeTypeType so the TypeId follows the subject the value came
            ' from.
            accessor.result = PhotoshopPsGalleryThumbSizeTypeType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_textitem_size
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim obj = accessor.prev.result.Obj
            Dim ret = obj.Size
            ' For text items the size becomes a DoubleType. Of the three actions, this is the only
            ' one whose result is a plain numeric type rather than a dedicated size type.
            accessor.result = DoubleType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Actions are added in the same order as the ids in SubjectTypeIds and ResultTypeIds. A
        ' new subject needs an action here and an entry at the same position in both lists.
        Dim action_camerarawopenoptions_size = New action_camerarawopenoptions_size(Nothing)
        _actions.Add(action_camerarawopenoptions_size)

        Dim action_gallerythumbnailoptions_size = New action_gallerythumbnailoptions_size(Nothing)
        _actions.Add(action_gallerythumbnailoptions_size)

        Dim action_textitem_size = New action_textitem_size(Nothing)
        _actions.Add(action_textitem_size)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Size"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Entries pair up by position. For example, the first entry,
            ' PhotoshopCameraRAWOpenOptionsType.Id, lines up with the first ResultTypeIds entry,
            ' PhotoshopPsCameraRAWSizeType.Id, and the third, PhotoshopTextItemType.Id, with
            ' DoubleType.Id.
            Return PhotoshopCameraRAWOpenOptionsType.Id & "," &
                    PhotoshopGalleryThumbnailOptionsType.Id & "," &
                    PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsCameraRAWSizeType.Id & "," &
                    PhotoshopPsGalleryThumbSizeTypeType.Id & "," &
                    DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.size"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "size"
        End Get
    End Property
End Class
