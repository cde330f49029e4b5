' Provides script element resolvers, each of which reads one property from, or calls one method
' on, an automation object that an earlier step in an element chain produced. Each resolver class
' is exported to MEF as an IElementResolver. InitializeMetadata adds one or two nested action
' objects to the inherited _actions list, and a group of read-only properties describes the
' resolver's name, the subject type ids it accepts, its result type id, its id and its image key.
' When a chain is evaluated, an action's CanHandle checks the type id of the previous element's
' result. Execute then takes the underlying object, invokes the member by late binding, wraps the
' value with the result type's Result factory, marks the accessor resolved and returns the wrapped
' value. ImportAnnotations is the only resolver that takes a parameter, a string, and its result
' is empty.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute lets a MEF container discover this class as an IElementResolver part. The
''' class declares no constructor, so the container uses the implicit parameterless one.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class HyphenLimitResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the single action this resolver offers. The action, not the resolver, carries the
    ''' subject and result type pair that is checked at evaluation time.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' ResolverActionAttributes.None passes no special flags to the action. Every action in
        ' this file is built the same way.
        Dim action As action_textitem_hyphenlimit = New action_textitem_hyphenlimit(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

#Region " Metadata "
    ''' <summary>
    ''' The returned text is identical to the member name that Execute invokes on the automation
    ''' object (HyphenLimit). Nothing in the code links the two, so a rename must change both by
    ''' hand.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "HyphenLimit"
        End Get
    End Property

    ''' <summary>
    ''' The property name is plural, but this resolver supplies a single id. Compare
    ''' IncludeCopyright below, which joins two ids with a comma.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    ''' <summary>
    ''' This must agree with the fourth constructor argument of the nested action and with the
    ''' wrapper used in Execute, all of which are IntegerType here.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so callers can read the id without an instance. Each resolver in this file forms its
    ''' id as "photoshop." followed by the lower-cased Name.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.hyphenlimit"
        End Get
    End Property

    ''' <summary>
    ''' Exposes the shared Id through the instance contract so the id can be read from a resolver
    ''' instance.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' The lower-cased Name again. Every resolver in this file follows this pattern for its image
    ''' key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "hyphenlimit"
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The nested action does the actual matching and evaluation. The resolver only holds it in
    ''' _actions and publishes metadata about it.
    ''' </summary>
    Public Class action_textitem_hyphenlimit
        Inherits ElementResolverAction

        ''' <summary>
        ''' The base constructor receives a label for the subject kind, the flags, the accepted
        ''' subject type id and the produced result type id, in that order.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' The test is an exact match on the previous element's result type id; the resolver, scope
        ''' and context arguments are not consulted. It requires accessor.prev and its result to be
        ''' set, because both are dereferenced before the comparison.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId() = PhotoshopTextItemType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Execute runs in four steps: take the previous result's raw object, read the member, wrap
        ''' the value in the declared result type, then mark the accessor resolved. It returns the
        ''' same object it stores on the accessor.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' obj is declared As Object, so the next call is late-bound and is bound by name only
            ' at run time. If the object has no such member, a MissingMemberException is raised at
            ' that point, not at compile time.
            Dim obj As Object = accessor.prev.result.Obj()
            ' A late-bound property read. The value stays untyped until IntegerType.Result
            ' receives it.
            Dim result As Object = obj.HyphenLimit()

            ' The wrapper tags the raw value with IntegerType's id, so a later step's CanHandle
            ' can match on it the same way this action matched its subject.
            accessor.result = IntegerType.Result(result)
            ' The flag is set only after the result has been stored, so sequential code that
            ' checks resolved always finds accessor.result already filled in.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Same pattern as above, applied to a preferences object, with a Boolean result.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class ImageCacheForHistogramsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One action; it accepts only subjects whose type id is PhotoshopPreferencesType.Id.
        Dim action As action_preferences_imagecacheforhistograms = New action_preferences_imagecacheforhistograms(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

#Region " Metadata "
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ImageCacheForHistograms"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    ''' <summary>
    ''' Boolean rather than Integer, so the wrapper in Execute and the constructor's fourth argument
    ''' both use BooleanType.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.imagecacheforhistograms"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "imagecacheforhistograms"
        End Get
    End Property

#End Region

    Public Class action_preferences_imagecacheforhistograms
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a preferences result qualifies. For example, a text item result from
            ' HyphenLimit's subject type falls through to False.
            If (accessor.prev.result.TypeId() = PhotoshopPreferencesType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj()
            ' A late-bound read of ImageCacheForHistograms on the preferences object; only the
            ' member name differs from the other preferences resolvers.
            Dim result As Object = obj.ImageCacheForHistograms()

            ' BooleanType.Result wraps the untyped value so that later steps see a Boolean type
            ' id.
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Reads another preferences member, this time with an Integer result. This resolver and
''' ImageCacheForHistograms accept the same subject type id.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class ImageCacheLevelsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As action_preferences_imagecachelevels = New action_preferences_imagecachelevels(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

#Region " Metadata "
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ImageCacheLevels"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.imagecachelevels"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "imagecachelevels"
        End Get
    End Property

#End Region

    Public Class action_preferences_imagecachelevels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Shares its subject check with the other preferences actions. Which resolver runs is
            ' decided by the resolver chosen, not by this test.
            If (accessor.prev.result.TypeId() = PhotoshopPreferencesType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj()
            ' A late-bound read, in the same way as the other preferences readers.
            Dim result As Object = obj.ImageCacheLevels()

            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Reads from TIFF save options, and the result is typed with a dedicated Photoshop type id instead
''' of a plain integer or Boolean.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class ImageCompressionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As action_tiffsaveoptions_imagecompression = New action_tiffsaveoptions_imagecompression(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

#Region " Metadata "
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ImageCompression"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTiffSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result type id is PhotoshopPsTiffEncodingTypeType.Id, so only steps that accept
            ' that id can follow this one in a chain.
            Return PhotoshopPsTiffEncodingTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.imagecompression"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "imagecompression"
        End Get
    End Property

#End Region

    Public Class action_tiffsaveoptions_imagecompression
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The label "tiffsaveoptions" and the subject id both refer to TIFF save options,
            ' which matches the check in CanHandle.
            MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, PhotoshopPsTiffEncodingTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId() = PhotoshopTiffSaveOptionsType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj()
            ' The value read here is handed to PhotoshopPsTiffEncodingTypeType.Result on the next
            ' statement, so its meaning depends on that wrapper.
            Dim result As Object = obj.ImageCompression()

            ' The wrapper's type id is the same one declared in ResultTypeIds and in the
            ' constructor, so the three stay consistent.
            accessor.result = PhotoshopPsTiffEncodingTypeType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Reads a preferences member whose result is typed with PhotoshopPsSaveBehaviorType instead of a
''' primitive type.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class ImagePreviewsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As action_preferences_imagepreviews = New action_preferences_imagepreviews(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

#Region " Metadata "
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ImagePreviews"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsSaveBehaviorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.imagepreviews"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "imagepreviews"
        End Get
    End Property

#End Region

    Public Class action_preferences_imagepreviews
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsSaveBehaviorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The same preferences check as the other preferences actions above.
            If (accessor.prev.result.TypeId() = PhotoshopPreferencesType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj()
            ' A late-bound read of ImagePreviews; the untyped value is passed straight to the
            ' PsSaveBehavior wrapper.
            Dim result As Object = obj.ImagePreviews()

            ' Tags the value with PhotoshopPsSaveBehaviorType's id so that later steps can match
            ' on it.
            accessor.result = PhotoshopPsSaveBehaviorType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Reads from gallery images options. That subject type is the result type of ImagesOptionsResolver
''' below, so the two can be chained.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class ImageQualityResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As action_galleryimagesoptions_imagequality = New action_galleryimagesoptions_imagequality(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

#Region " Metadata "
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ImageQuality"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' This id equals ImagesOptionsResolver's ResultTypeIds. A chain such as gallery
            ' options, then ImagesOptions, then ImageQuality therefore type-checks step by step.
            Return PhotoshopGalleryImagesOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.imagequality"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "imagequality"
        End Get
    End Property

#End Region

    Public Class action_galleryimagesoptions_imagequality
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts what ImagesOptions produces, because both use
            ' PhotoshopGalleryImagesOptionsType.Id.
            If (accessor.prev.result.TypeId() = PhotoshopGalleryImagesOptionsType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj()
            ' A late-bound read of ImageQuality; the value becomes an integer-typed result on the
            ' next statement.
            Dim result As Object = obj.ImageQuality()

            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Turns gallery options into gallery images options, which is the subject type that ImageQuality
''' and both IncludeCopyright and IncludeCredits actions accept.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class ImagesOptionsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As action_galleryoptions_imagesoptions = New action_galleryoptions_imagesoptions(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

#Region " Metadata "
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ImagesOptions"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopGalleryOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result here is another Photoshop object type rather than a primitive value, so
            ' the chain can continue from it.
            Return PhotoshopGalleryImagesOptionsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.imagesoptions"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "imagesoptions"
        End Get
    End Property

#End Region

    Public Class action_galleryoptions_imagesoptions
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, PhotoshopGalleryImagesOptionsType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId() = PhotoshopGalleryOptionsType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj()
            ' The value returned by ImagesOptions is wrapped as a gallery-images-options result
            ' and becomes the subject for the next step.
            Dim result As Object = obj.ImagesOptions()

            ' Because the wrapper records PhotoshopGalleryImagesOptionsType.Id, the next action's
            ' CanHandle, for example the one in ImageQualityResolver, sees a matching type id.
            accessor.result = PhotoshopGalleryImagesOptionsType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Unlike the readers above, this resolver calls a method with one string argument and produces an
''' empty result.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class ImportAnnotationsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As action_document_importannotations = New action_document_importannotations(ResolverActionAttributes.None)
        ' Declares a single parameter named "File" with a StringType id. The third constructor
        ' argument is passed as False.
        Dim param_file As ElementResolverParameter = New ElementResolverParameter("File", StringType.Id, False)
        ' The parameter is attached to the action before the action is registered, so the action
        ' is complete when it is added to _actions.
        action.Add(param_file)
        _actions.Add(action)
    End Sub

#Region " Metadata "
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ImportAnnotations"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' EmptyType is the result type, so nothing meaningful is returned to the next step in
            ' the chain.
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.importannotations"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "importannotations"
        End Get
    End Property

#End Region

    Public Class action_document_importannotations
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId() = PhotoshopDocumentType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The argument comes from accessor.param1 and goes through ScriptUtils.UndoubleQuotes
            ' before use. It is read before the subject object is fetched.
            Dim param_file As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim obj As Object = accessor.prev.result.Obj()
            ' A late-bound method call. Any return value is discarded, and the only effect is
            ' whatever ImportAnnotations does on the document object.
            obj.ImportAnnotations(param_file)

            ' EmptyType.Result takes no argument; the accessor still receives a non-null result
            ' object and is marked resolved.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Serves two subject types by registering one action for each, and both actions read a Boolean
''' member with the same name.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class IncludeCopyrightResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The gallery-images-options action is added first and the thumbnail-options action
        ' second, so _actions holds them in that order.
        Dim imagesAction As action_galleryimagesoptions_includecopyright = New action_galleryimagesoptions_includecopyright(ResolverActionAttributes.None)
        _actions.Add(imagesAction)
        Dim thumbnailAction As action_gallerythumbnailoptions_includecopyright = New action_gallerythumbnailoptions_includecopyright(ResolverActionAttributes.None)
        _actions.Add(thumbnailAction)
    End Sub

#Region " Metadata "
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "IncludeCopyright"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The two ids are joined with a comma and no spaces. If the ids were "a" and "b", the
            ' property would return "a,b".
            Return PhotoshopGalleryImagesOptionsType.Id & "," & PhotoshopGalleryThumbnailOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.includecopyright"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "includecopyright"
        End Get
    End Property

#End Region

    Public Class action_galleryimagesoptions_includecopyright
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches only gallery images options; thumbnail options are left to the second
            ' action.
            If (accessor.prev.result.TypeId() = PhotoshopGalleryImagesOptionsType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj()
            ' A late-bound read of IncludeCopyright from the gallery images options object.
            Dim result As Object = obj.IncludeCopyright()

            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' The same logic as the action above, but bound to thumbnail options. Only the subject label,
    ''' the subject id and the type check differ.
    ''' </summary>
    Public Class action_gallerythumbnailoptions_includecopyright
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches only thumbnail options, so for any given subject type id at most one of this
            ' resolver's two actions passes CanHandle.
            If (accessor.prev.result.TypeId() = PhotoshopGalleryThumbnailOptionsType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj()
            ' Late binding lets the same member name work on a different object type, with no
            ' shared interface declared here.
            Dim result As Object = obj.IncludeCopyright()

            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Follows the same two-action arrangement as IncludeCopyright, but reads IncludeCredits.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class IncludeCreditsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim imagesAction As action_galleryimagesoptions_includecredits = New action_galleryimagesoptions_includecredits(ResolverActionAttributes.None)
        _actions.Add(imagesAction)
        Dim thumbnailAction As action_gallerythumbnailoptions_includecredits = New action_gallerythumbnailoptions_includecredits(ResolverActionAttributes.None)
        _actions.Add(thumbnailAction)
    End Sub

#Region " Metadata "
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "IncludeCredits"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Joins the same two subject ids, in the same order, as IncludeCopyrightResolver.
            Return PhotoshopGalleryImagesOptionsType.Id & "," & PhotoshopGalleryThumbnailOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.includecredits"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "includecredits"
        End Get
    End Property

#End Region

    Public Class action_galleryimagesoptions_includecredits
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The gallery images options check, as in the images action of IncludeCopyright.
            If (accessor.prev.result.TypeId() = PhotoshopGalleryImagesOptionsType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj()
            ' A late-bound read of IncludeCredits; the Boolean wrapper follows.
            Dim result As Object = obj.IncludeCredits()

            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_gallerythumbnailoptions_includecredits
        Inherits ElementResolverAction

        ''' <summary>
        ''' This action is bound to thumbnail options; its result is also Boolean.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches only thumbnail options; any other type id returns False, and the other
            ' action of this resolver covers gallery images options.
            If (accessor.prev.result.TypeId() = PhotoshopGalleryThumbnailOptionsType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj()
            ' The same late-bound member name as the images action above, called on the thumbnail
            ' options object.
            Dim result As Object = obj.IncludeCredits()

            ' The value is wrapped with BooleanType, as declared in ResultTypeIds, and the
            ' accessor is marked resolved after it is stored.
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
