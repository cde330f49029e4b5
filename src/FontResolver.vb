' Exposes a "Font" element that reads a font value from seven Photoshop subject types, with one
' nested action per type. InitializeMetadata registers all seven. A step whose previous result
' carries one of those TypeIds is accepted by the matching action's CanHandle. Its Execute fetches
' Font from the wrapped object through late binding. Six actions wrap the value as
' PhotoshopPsGalleryFontTypeType, while the text item action converts it with CStr and wraps it as
' a string. Each Execute stores the result, marks the step resolved and returns the same result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The MEF export lets a composition container pick up this resolver through the IElementResolver
''' contract alongside the other Photoshop resolvers.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class FontResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Seven actions are registered, one per subject type; SubjectTypeIds lists the same seven Ids
    ''' in the same order, so a change here needs a matching change there.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_contactsheetoptions_font(ResolverActionAttributes.None))
        _actions.Add(New action_gallerybanneroptions_font(ResolverActionAttributes.None))
        _actions.Add(New action_galleryimagesoptions_font(ResolverActionAttributes.None))
        _actions.Add(New action_gallerysecurityoptions_font(ResolverActionAttributes.None))
        _actions.Add(New action_gallerythumbnailoptions_font(ResolverActionAttributes.None))
        _actions.Add(New action_picturepackageoptions_font(ResolverActionAttributes.None))
        _actions.Add(New action_textitem_font(ResolverActionAttributes.None))
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Font"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Joins seven Ids with commas and no spaces, giving six separators; the last entry is
            ' the text item type.
            Return PhotoshopContactSheetOptionsType.Id & "," & PhotoshopGalleryBannerOptionsType.Id & "," & PhotoshopGalleryImagesOptionsType.Id & "," & PhotoshopGallerySecurityOptionsType.Id & "," & PhotoshopGalleryThumbnailOptionsType.Id & "," & PhotoshopPicturePackageOptionsType.Id & "," & PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Lists two result types because the text item action yields a string, while the other
            ' six yield PhotoshopPsGalleryFontTypeType.
            Return PhotoshopPsGalleryFontTypeType.Id & "," & StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.font"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "font"
        End Get
    End Property

    'action_contactsheetoptions_font
    'Property
    'PhotoshopContactSheetOptionsType
    'PhotoshopPsGalleryFontTypeType
    'PhotoshopContactSheetOptionsType
    'PhotoshopPsGalleryFontTypeType
    Public Class action_contactsheetoptions_font
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result Id pair given here is repeated in CanHandle and Execute, so
            ' all three must change together.
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, PhotoshopPsGalleryFontTypeType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts the step only when the previous result is a contact sheet options object;
            ' accessor.prev must already be set.
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' Font is bound at run time on an Object, so a wrapped object without that member
            ' raises MissingMemberException, and a Nothing Obj raises NullReferenceException.
            Dim result As Object = obj.Font()

            ' The raw value is passed to PhotoshopPsGalleryFontTypeType.Result without conversion.
            accessor.result = PhotoshopPsGalleryFontTypeType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

    'action_gallerybanneroptions_font
    'Property
    'PhotoshopGalleryBannerOptionsType
    'PhotoshopPsGalleryFontTypeType
    'PhotoshopGalleryBannerOptionsType
    'PhotoshopPsGalleryFontTypeType
    Public Class action_gallerybanneroptions_font
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("gallerybanneroptions", attributes, PhotoshopGalleryBannerOptionsType.Id, PhotoshopPsGalleryFontTypeType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only the banner options TypeId is accepted here; the other subject types go to their
            ' own actions.
            If accessor.prev.result.TypeId = PhotoshopGalleryBannerOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' This is the same late-bound read as the contact sheet action, on a banner options
            ' object.
            Dim result As Object = obj.Font()

            accessor.result = PhotoshopPsGalleryFontTypeType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

    'action_galleryimagesoptions_font
    'Property
    'PhotoshopGalleryImagesOptionsType
    'PhotoshopPsGalleryFontTypeType
    'PhotoshopGalleryImagesOptionsType
    'PhotoshopPsGalleryFontTypeType
    Public Class action_galleryimagesoptions_font
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, PhotoshopPsGalleryFontTypeType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Matches images options by type Id alone, so the object itself is not examined.
            If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            Dim result As Object = obj.Font()

            ' The result wrapper is the same gallery font type used by five of the other actions.
            accessor.result = PhotoshopPsGalleryFontTypeType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

    'action_gallerysecurityoptions_font
    'Property
    'PhotoshopGallerySecurityOptionsType
    'PhotoshopPsGalleryFontTypeType
    'PhotoshopGallerySecurityOptionsType
    'PhotoshopPsGalleryFontTypeType
    Public Class action_gallerysecurityoptions_font
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("gallerysecurityoptions", attributes, PhotoshopGallerySecurityOptionsType.Id, PhotoshopPsGalleryFontTypeType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only security options results; for example, a banner options result returns
            ' False here.
            If accessor.prev.result.TypeId = PhotoshopGallerySecurityOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' This is a late-bound read of Font on a security options object, with the same
            ' run-time failure modes as the other actions.
            Dim result As Object = obj.Font()

            accessor.result = PhotoshopPsGalleryFontTypeType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

    'action_gallerythumbnailoptions_font
    'Property
    'PhotoshopGalleryThumbnailOptionsType
    'PhotoshopPsGalleryFontTypeType
    'PhotoshopGalleryThumbnailOptionsType
    'PhotoshopPsGalleryFontTypeType
    Public Class action_gallerythumbnailoptions_font
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, PhotoshopPsGalleryFontTypeType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Matches thumbnail options by TypeId; accessor.prev must hold a result before this
            ' runs.
            If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            Dim result As Object = obj.Font()

            ' Wrapping keeps the next step's input typed as the gallery font type rather than a
            ' bare Object.
            accessor.result = PhotoshopPsGalleryFontTypeType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

    'action_picturepackageoptions_font
    'Property
    'PhotoshopPicturePackageOptionsType
    'PhotoshopPsGalleryFontTypeType
    'PhotoshopPicturePackageOptionsType
    'PhotoshopPsGalleryFontTypeType
    Public Class action_picturepackageoptions_font
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, PhotoshopPsGalleryFontTypeType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a picture package options result is accepted, so this action does not overlap
            ' the Flatten resolver's picture package action, which belongs to a different
            ' resolver.
            If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' The value is read through late binding from the picture package options object.
            Dim result As Object = obj.Font()

            accessor.result = PhotoshopPsGalleryFontTypeType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    'action_textitem_font
    'Property
    'PhotoshopTextItemType
    'StringType
    'PhotoshopTextItemType
    'StringType
    Public Class action_textitem_font
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' This is the only Font action with StringType as its result, which is why
            ' ResultTypeIds names two types.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, StringType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts a text item result only; every other subject type is handled by the gallery
            ' font actions above.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            Dim result As Object = obj.Font()

            ' CStr converts the late-bound return before wrapping; a value it cannot convert
            ' raises InvalidCastException instead of producing a result.
            accessor.result = StringType.Result(CStr(result))
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    '-------------------

End Class
