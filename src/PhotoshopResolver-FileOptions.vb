' Four MEF-exported resolvers each expose one boolean setting from a Photoshop options object that
' an earlier step of an element chain has already produced. Each resolver's InitializeMetadata
' fills the inherited _actions list with nested actions, one per options type it supports. An
' action accepts a step only when the previous accessor result has that type. It then reads the
' setting by late binding, wraps it with BooleanType.Result, stores it on the accessor, marks the
' accessor resolved and returns it. SubjectTypeIds lists the same types as the registered actions,
' joined by commas.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute lets a MEF container hand this class to any import of IElementResolver, so
''' nothing in this file constructs it directly.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class IncludeFilenameResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Action that reads IncludeFilename when the previous step produced a gallery images options
    ''' object.
    ''' </summary>
    Public Class action_galleryimagesoptions_includefilename
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor receives a lowercase subject name, the attributes, the subject
            ' type id it accepts and the result type id it yields. The last two must match the
            ' type tested in CanHandle and the BooleanType used in Execute.
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's TypeId is checked, so accessor.prev and its result must
            ' both be non-Nothing. Otherwise this raises NullReferenceException instead of
            ' returning False.
            If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Declaring the variable as Object makes the next line late-bound, which needs Option
            ' Strict Off. If the object has no IncludeFilename member, a MissingMemberException is
            ' raised at run time rather than a compile error.
            Dim options As Object = accessor.prev.result.Obj
            Dim value As Object = options.IncludeFilename
            ' The raw property value goes through BooleanType.Result, so later steps see a result
            ' tagged with the boolean type id instead of a bare value.
            accessor.result = BooleanType.Result(value)
            ' The result is written on the accessor and resolved is set before returning, so the
            ' accessor holds the outcome as well as the caller.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Same as the images action but bound to gallery thumbnail options; the late-bound read
    ''' depends on that object also having an IncludeFilename member.
    ''' </summary>
    Public Class action_gallerythumbnailoptions_includefilename
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim options As Object = accessor.prev.result.Obj
            Dim value As Object = options.IncludeFilename
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Presentation options counterpart; its CanHandle test and constructor ids must stay in step
    ''' with the third entry of SubjectTypeIds.
    ''' </summary>
    Public Class action_presentationoptions_includefilename
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("presentationoptions", attributes, PhotoshopPresentationOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPresentationOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim options As Object = accessor.prev.result.Obj
            Dim value As Object = options.IncludeFilename
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Registers one action per supported options type, in the same order as the ids in
    ''' SubjectTypeIds. Adding a subject type means adding both a nested action here and its id
    ''' there.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim imagesAction As action_galleryimagesoptions_includefilename = New action_galleryimagesoptions_includefilename(ResolverActionAttributes.None)
        _actions.Add(imagesAction)
        Dim thumbnailAction As action_gallerythumbnailoptions_includefilename = New action_gallerythumbnailoptions_includefilename(ResolverActionAttributes.None)
        _actions.Add(thumbnailAction)
        Dim presentationAction As action_presentationoptions_includefilename = New action_presentationoptions_includefilename(ResolverActionAttributes.None)
        _actions.Add(presentationAction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Display name matching the property that each action reads through late binding.
            Return "IncludeFilename"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Joins the three subject ids with commas and no spaces; if the ids were "a", "b" and
            ' "c", the result would be "a,b,c".
            Return PhotoshopGalleryImagesOptionsType.Id + "," + PhotoshopGalleryThumbnailOptionsType.Id + "," + PhotoshopPresentationOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Every action here wraps its value with BooleanType, so the only result type is the
            ' boolean id.
            Return BooleanType.Id
        End Get
    End Property

    ''' <summary>
    ''' Overloads Shared gives a class-level id reachable without an instance, hiding any same-named
    ''' member of the base. TypeId below returns it, so both routes give the same string.
    ''' </summary>
    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.includefilename"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' Forwards to the shared Id so the instance and class-level identifiers cannot
            ' diverge.
            Return IncludeFilenameResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Key string returned for images; the same lowercase form as the resolver's Id suffix.
            Return "includefilename"
        End Get
    End Property

End Class

''' <summary>
''' Resolver for a single subject type, export options for save-for-web, with one action reading
''' IncludeProfile.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class IncludeProfileResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_exportoptionssaveforweb_includeprofile
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids here must match the test in CanHandle and the BooleanType
            ' wrap in Execute.
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A step whose previous result has any other type id is declined, leaving other
            ' resolvers to handle it.
            If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim options As Object = accessor.prev.result.Obj
            ' Late-bound read; an options object without IncludeProfile raises
            ' MissingMemberException here.
            Dim value As Object = options.IncludeProfile
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Only one action is registered, matching the single id returned by SubjectTypeIds.
        Dim saveForWebAction As action_exportoptionssaveforweb_includeprofile = New action_exportoptionssaveforweb_includeprofile(ResolverActionAttributes.None)
        _actions.Add(saveForWebAction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "IncludeProfile"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A single id with no comma, since only one subject type is supported.
            Return PhotoshopExportOptionsSaveForWebType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.includeprofile"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return IncludeProfileResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "includeprofile"
        End Get
    End Property

End Class

''' <summary>
''' Resolver exposing IncludeSubFolders for gallery options only.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class IncludeSubFoldersResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_galleryoptions_includesubfolders
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Same prev-result type check as the other actions; an accessor without a previous
            ' result fails here.
            If accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim options As Object = accessor.prev.result.Obj
            ' Late-bound read of IncludeSubFolders, wrapped as a boolean result on the next line.
            Dim value As Object = options.IncludeSubFolders
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' One registration, matching the single id returned by SubjectTypeIds.
        Dim galleryAction As action_galleryoptions_includesubfolders = New action_galleryoptions_includesubfolders(ResolverActionAttributes.None)
        _actions.Add(galleryAction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "IncludeSubFolders"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopGalleryOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            ' Lowercase "photoshop." prefix followed by the property name, the same pattern as the
            ' other resolvers in this file.
            Return "photoshop.includesubfolders"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return IncludeSubFoldersResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "includesubfolders"
        End Get
    End Property

End Class

''' <summary>
''' Resolver exposing IncludeTitle for gallery images and gallery thumbnail options, with one nested
''' action for each.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class IncludeTitleResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_galleryimagesoptions_includetitle
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only gallery images options; thumbnail options go to the sibling action
            ' below.
            If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim options As Object = accessor.prev.result.Obj
            ' Late-bound read of IncludeTitle; its value is passed unchanged to
            ' BooleanType.Result.
            Dim value As Object = options.IncludeTitle
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Public Class action_gallerythumbnailoptions_includetitle
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Thumbnail counterpart; the subject id passed here must equal the one CanHandle
            ' compares against.
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim options As Object = accessor.prev.result.Obj
            ' Same late-bound read as the images action, so both options types must expose
            ' IncludeTitle.
            Dim value As Object = options.IncludeTitle
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Images action first, then thumbnails, matching the order of ids in SubjectTypeIds.
        Dim imagesAction As action_galleryimagesoptions_includetitle = New action_galleryimagesoptions_includetitle(ResolverActionAttributes.None)
        _actions.Add(imagesAction)
        Dim thumbnailAction As action_gallerythumbnailoptions_includetitle = New action_gallerythumbnailoptions_includetitle(ResolverActionAttributes.None)
        _actions.Add(thumbnailAction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "IncludeTitle"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Two ids joined by one comma; a third supported type would need both a new action and
            ' another id appended here.
            Return PhotoshopGalleryImagesOptionsType.Id + "," + PhotoshopGalleryThumbnailOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.includetitle"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' Returns the shared Id so instance lookups and class-level references agree.
            Return IncludeTitleResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Lowercase key, the same text as the suffix of this resolver's Id.
            Return "includetitle"
        End Get
    End Property

End Class
