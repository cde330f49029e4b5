' Exposes one FontSize property, as an integer, for six Photoshop option objects: contact sheet,
' gallery banner, gallery images, gallery security, gallery thumbnail and picture package.
' InitializeMetadata puts one nested action per subject type into the inherited _actions list.
' Each action has a CanHandle that tests the previous step's result type and an Execute that reads
' FontSize from that result's object. The resolver properties publish the same six subject ids and
' the single integer result id as comma-joined strings, so they and the registered actions must be
' changed together.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes the class under the IElementResolver contract, so a
''' composition container can find it by that interface. The container builds it through the
''' implicit parameterless constructor.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
    Public Class FontSizeResolver : Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Each of the six ids listed in SubjectTypeIds gets exactly one action here, so adding or
    ''' dropping a subject means editing both places.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        ' Nothing is passed for the attributes, so none of these actions receives a
        ' ResolverActionAttributes instance; each constructor forwards that value unchanged to the
        ' base class.
        Dim contactSheetAction = New action_contactsheetoptions_fontsize(Nothing)
        _actions.Add(contactSheetAction)

        Dim galleryBannerAction = New action_gallerybanneroptions_fontsize(Nothing)
        _actions.Add(galleryBannerAction)

        Dim galleryImagesAction = New action_galleryimagesoptions_fontsize(Nothing)
        _actions.Add(galleryImagesAction)

        Dim gallerySecurityAction = New action_gallerysecurityoptions_fontsize(Nothing)
        _actions.Add(gallerySecurityAction)

        Dim galleryThumbnailAction = New action_gallerythumbnailoptions_fontsize(Nothing)
        _actions.Add(galleryThumbnailAction)

        Dim picturePackageAction = New action_picturepackageoptions_fontsize(Nothing)
        _actions.Add(picturePackageAction)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "FontSize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Yields a single string of six ids separated by commas; an id listed here with no
            ' matching action would be advertised without being handled by this class.
            Return String.Join(",", {PhotoshopContactSheetOptionsType.Id, PhotoshopGalleryBannerOptionsType.Id, PhotoshopGalleryImagesOptionsType.Id, PhotoshopGallerySecurityOptionsType.Id,
                PhotoshopGalleryThumbnailOptionsType.Id, PhotoshopPicturePackageOptionsType.Id})
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Joining a one-element array returns that element with no comma, so this is just the
            ' integer type id, in the same list format as SubjectTypeIds.
            Return String.Join(",", {IntegerType.Id})
        End Get
    End Property

    ''' <summary>
    ''' The Shared Id names the resolver without needing an instance; TypeId returns the same value,
    ''' so lookups by type and by instance agree.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.fontsize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "fontsize"
        End Get
    End Property

    ''' <summary>
    ''' Handles the contact sheet subject. The five classes after it have the same shape and differ
    ''' only in the name string and the subject id they check.
    ''' </summary>
    Public Class action_contactsheetoptions_fontsize
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Passes the base action its name, the contact-sheet id as the input type and the
            ' integer id as the output type.
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches only when the previous result carries exactly this type id; under the
            ' default binary Option Compare, the string test is case-sensitive.
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' prevObj is typed Object, so the FontSize read below is late-bound. The member is
            ' looked up at run time, and an object that lacks it raises MissingMemberException
            ' instead of failing at compile time.
            Dim prevObj As Object = accessor.prev.result.Obj
            Dim psObj = prevObj.FontSize
            ' The raw value is wrapped by IntegerType.Result and stored on the accessor. It is
            ' then marked resolved and also returned, so callers can read it from either place.
            accessor.result = IntegerType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_gallerybanneroptions_fontsize
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("gallerybanneroptions", attributes, PhotoshopGalleryBannerOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryBannerOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim prevObj As Object = accessor.prev.result.Obj
            Dim psObj = prevObj.FontSize
            accessor.result = IntegerType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_galleryimagesoptions_fontsize
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim prevObj As Object = accessor.prev.result.Obj
            Dim psObj = prevObj.FontSize
            accessor.result = IntegerType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_gallerysecurityoptions_fontsize
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("gallerysecurityoptions", attributes, PhotoshopGallerySecurityOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The same exact id match as the other actions, here for the gallery security subject.
            If accessor.prev.result.TypeId = PhotoshopGallerySecurityOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim prevObj As Object = accessor.prev.result.Obj
            Dim psObj = prevObj.FontSize
            accessor.result = IntegerType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_gallerythumbnailoptions_fontsize
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim prevObj As Object = accessor.prev.result.Obj
            Dim psObj = prevObj.FontSize
            accessor.result = IntegerType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_picturepackageoptions_fontsize
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Picture package options are the last subject; its Execute below follows the same
            ' late-bound read-wrap-flag-return sequence.
            If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim prevObj As Object = accessor.prev.result.Obj
            Dim psObj = prevObj.FontSize
            accessor.result = IntegerType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
