Imports cyrevan.script.common

''' <summary>
''' MEF finds this class through its IElementResolver export and creates it with the public
''' parameterless constructor. Keep a constructor of that shape, or MEF can no longer build the
''' export.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ApplicationResolver
    Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Nothing is set up here; the action list is built in InitializeMetadata. Adding a constructor
    ''' with parameters and no ImportingConstructor attribute would leave MEF unable to create the
    ''' export.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Registers one action per subject type, 82 in all, in the same order as the ids in
    ''' SubjectTypeIds. The two lists are kept in step by hand. A type added to one must be added to
    ''' the other, together with an action whose base call and CanHandle name that same type id.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Every action is given Nothing for its attributes, so no action in this resolver carries
        ' attributes of its own.
        Dim act_actiondescriptor_application As New action_actiondescriptor_application(Nothing)
        ' _actions is inherited, and nothing here clears it before adding. The registered set is
        ' therefore correct only if InitializeMetadata runs once per resolver instance. Each local
        ' holds the new action only until the Add on the next line. Its name is the class name
        ' with act_ in place of action_.
        _actions.Add(act_actiondescriptor_application)
        ' This is the second registration, and it matches the second id in SubjectTypeIds,
        ' PhotoshopActionListType.Id.
        Dim act_actionlist_application As New action_actionlist_application(Nothing)
        ' In both InitializeMetadata and SubjectTypeIds the entries run in alphabetical order of
        ' the lowercase first argument: actiondescriptor, actionlist, actionreference,
        ' application, artlayer and so on. A new type's place in both lists can be found from its
        ' name.
        _actions.Add(act_actionlist_application)
        Dim act_actionreference_application As New action_actionreference_application(Nothing)
        _actions.Add(act_actionreference_application)
        ' This is the fourth entry. It is the one action whose subject id equals the single id
        ' returned by ResultTypeIds.
        Dim act_application_application As New action_application_application(Nothing)
        _actions.Add(act_application_application)
        Dim act_artlayer_application As New action_artlayer_application(Nothing)
        _actions.Add(act_artlayer_application)
        Dim act_artlayers_application As New action_artlayers_application(Nothing)
        _actions.Add(act_artlayers_application)
        Dim act_batchoptions_application As New action_batchoptions_application(Nothing)
        _actions.Add(act_batchoptions_application)
        Dim act_bitmapconversionoptions_application As New action_bitmapconversionoptions_application(Nothing)
        _actions.Add(act_bitmapconversionoptions_application)
        Dim act_bmpsaveoptions_application As New action_bmpsaveoptions_application(Nothing)
        _actions.Add(act_bmpsaveoptions_application)
        Dim act_camerarawopenoptions_application As New action_camerarawopenoptions_application(Nothing)
        _actions.Add(act_camerarawopenoptions_application)
        ' This is entry 11 of 82. Channel and channels are registered back to back, as they are
        ' listed in SubjectTypeIds, and the same holds for the other single and collection pairs
        ' below.
        Dim act_channel_application As New action_channel_application(Nothing)
        _actions.Add(act_channel_application)
        Dim act_channels_application As New action_channels_application(Nothing)
        _actions.Add(act_channels_application)
        Dim act_cmykcolor_application As New action_cmykcolor_application(Nothing)
        _actions.Add(act_cmykcolor_application)
        Dim act_colorsampler_application As New action_colorsampler_application(Nothing)
        _actions.Add(act_colorsampler_application)
        Dim act_colorsamplers_application As New action_colorsamplers_application(Nothing)
        _actions.Add(act_colorsamplers_application)
        Dim act_contactsheetoptions_application As New action_contactsheetoptions_application(Nothing)
        _actions.Add(act_contactsheetoptions_application)
        Dim act_countitem_application As New action_countitem_application(Nothing)
        _actions.Add(act_countitem_application)
        Dim act_countitems_application As New action_countitems_application(Nothing)
        _actions.Add(act_countitems_application)
        Dim act_dcs1_saveoptions_application As New action_dcs1_saveoptions_application(Nothing)
        _actions.Add(act_dcs1_saveoptions_application)
        Dim act_dcs2_saveoptions_application As New action_dcs2_saveoptions_application(Nothing)
        _actions.Add(act_dcs2_saveoptions_application)
        Dim act_dicomopenoptions_application As New action_dicomopenoptions_application(Nothing)
        _actions.Add(act_dicomopenoptions_application)
        ' This is entry 22, the document action. Documentinfo and documents follow at 23 and 24 in
        ' both lists.
        Dim act_document_application As New action_document_application(Nothing)
        _actions.Add(act_document_application)
        Dim act_documentinfo_application As New action_documentinfo_application(Nothing)
        _actions.Add(act_documentinfo_application)
        Dim act_documents_application As New action_documents_application(Nothing)
        _actions.Add(act_documents_application)
        Dim act_epsopenoptions_application As New action_epsopenoptions_application(Nothing)
        _actions.Add(act_epsopenoptions_application)
        Dim act_epssaveoptions_application As New action_epssaveoptions_application(Nothing)
        _actions.Add(act_epssaveoptions_application)
        Dim act_exportoptionsillustrator_application As New action_exportoptionsillustrator_application(Nothing)
        _actions.Add(act_exportoptionsillustrator_application)
        Dim act_exportoptionssaveforweb_application As New action_exportoptionssaveforweb_application(Nothing)
        _actions.Add(act_exportoptionssaveforweb_application)
        ' Entries 29 to 34 are the six gallery option actions. They keep the same alphabetical run
        ' as their ids in SubjectTypeIds.
        Dim act_gallerybanneroptions_application As New action_gallerybanneroptions_application(Nothing)
        _actions.Add(act_gallerybanneroptions_application)
        Dim act_gallerycustomcoloroptions_application As New action_gallerycustomcoloroptions_application(Nothing)
        _actions.Add(act_gallerycustomcoloroptions_application)
        Dim act_galleryimagesoptions_application As New action_galleryimagesoptions_application(Nothing)
        _actions.Add(act_galleryimagesoptions_application)
        Dim act_galleryoptions_application As New action_galleryoptions_application(Nothing)
        _actions.Add(act_galleryoptions_application)
        Dim act_gallerysecurityoptions_application As New action_gallerysecurityoptions_application(Nothing)
        _actions.Add(act_gallerysecurityoptions_application)
        Dim act_gallerythumbnailoptions_application As New action_gallerythumbnailoptions_application(Nothing)
        _actions.Add(act_gallerythumbnailoptions_application)
        Dim act_gifsaveoptions_application As New action_gifsaveoptions_application(Nothing)
        _actions.Add(act_gifsaveoptions_application)
        Dim act_graycolor_application As New action_graycolor_application(Nothing)
        _actions.Add(act_graycolor_application)
        Dim act_historystate_application As New action_historystate_application(Nothing)
        _actions.Add(act_historystate_application)
        Dim act_historystates_application As New action_historystates_application(Nothing)
        _actions.Add(act_historystates_application)
        Dim act_hsbcolor_application As New action_hsbcolor_application(Nothing)
        _actions.Add(act_hsbcolor_application)
        Dim act_indexedconversionoptions_application As New action_indexedconversionoptions_application(Nothing)
        _actions.Add(act_indexedconversionoptions_application)
        Dim act_jpegsaveoptions_application As New action_jpegsaveoptions_application(Nothing)
        _actions.Add(act_jpegsaveoptions_application)
        Dim act_labcolor_application As New action_labcolor_application(Nothing)
        _actions.Add(act_labcolor_application)
        Dim act_layercomp_application As New action_layercomp_application(Nothing)
        _actions.Add(act_layercomp_application)
        Dim act_layercomps_application As New action_layercomps_application(Nothing)
        _actions.Add(act_layercomps_application)
        ' Layers is entry 45. It falls between layercomps and layerset because the lowercase
        ' string layers sorts before layerset.
        Dim act_layers_application As New action_layers_application(Nothing)
        _actions.Add(act_layers_application)
        Dim act_layerset_application As New action_layerset_application(Nothing)
        _actions.Add(act_layerset_application)
        Dim act_layersets_application As New action_layersets_application(Nothing)
        _actions.Add(act_layersets_application)
        Dim act_measurementlog_application As New action_measurementlog_application(Nothing)
        _actions.Add(act_measurementlog_application)
        Dim act_measurementscale_application As New action_measurementscale_application(Nothing)
        _actions.Add(act_measurementscale_application)
        Dim act_nocolor_application As New action_nocolor_application(Nothing)
        _actions.Add(act_nocolor_application)
        Dim act_notifier_application As New action_notifier_application(Nothing)
        _actions.Add(act_notifier_application)
        Dim act_notifiers_application As New action_notifiers_application(Nothing)
        _actions.Add(act_notifiers_application)
        ' Entries 53 to 57 are the path actions: pathitem, pathitems, pathpoint, pathpointinfo and
        ' pathpoints.
        Dim act_pathitem_application As New action_pathitem_application(Nothing)
        _actions.Add(act_pathitem_application)
        Dim act_pathitems_application As New action_pathitems_application(Nothing)
        _actions.Add(act_pathitems_application)
        Dim act_pathpoint_application As New action_pathpoint_application(Nothing)
        _actions.Add(act_pathpoint_application)
        Dim act_pathpointinfo_application As New action_pathpointinfo_application(Nothing)
        _actions.Add(act_pathpointinfo_application)
        Dim act_pathpoints_application As New action_pathpoints_application(Nothing)
        _actions.Add(act_pathpoints_application)
        Dim act_pdfopenoptions_application As New action_pdfopenoptions_application(Nothing)
        _actions.Add(act_pdfopenoptions_application)
        Dim act_pdfsaveoptions_application As New action_pdfsaveoptions_application(Nothing)
        _actions.Add(act_pdfsaveoptions_application)
        Dim act_photocdopenoptions_application As New action_photocdopenoptions_application(Nothing)
        _actions.Add(act_photocdopenoptions_application)
        Dim act_photoshopsaveoptions_application As New action_photoshopsaveoptions_application(Nothing)
        _actions.Add(act_photoshopsaveoptions_application)
        Dim act_pictfilesaveoptions_application As New action_pictfilesaveoptions_application(Nothing)
        _actions.Add(act_pictfilesaveoptions_application)
        Dim act_picturepackageoptions_application As New action_picturepackageoptions_application(Nothing)
        _actions.Add(act_picturepackageoptions_application)
        Dim act_pixarsaveoptions_application As New action_pixarsaveoptions_application(Nothing)
        _actions.Add(act_pixarsaveoptions_application)
        Dim act_pngsaveoptions_application As New action_pngsaveoptions_application(Nothing)
        _actions.Add(act_pngsaveoptions_application)
        Dim act_preferences_application As New action_preferences_application(Nothing)
        _actions.Add(act_preferences_application)
        Dim act_presentationoptions_application As New action_presentationoptions_application(Nothing)
        _actions.Add(act_presentationoptions_application)
        Dim act_rawformatopenoptions_application As New action_rawformatopenoptions_application(Nothing)
        _actions.Add(act_rawformatopenoptions_application)
        Dim act_rawsaveoptions_application As New action_rawsaveoptions_application(Nothing)
        _actions.Add(act_rawsaveoptions_application)
        Dim act_rgbcolor_application As New action_rgbcolor_application(Nothing)
        _actions.Add(act_rgbcolor_application)
        Dim act_selection_application As New action_selection_application(Nothing)
        _actions.Add(act_selection_application)
        Dim act_sgirgbsaveoptions_application As New action_sgirgbsaveoptions_application(Nothing)
        _actions.Add(act_sgirgbsaveoptions_application)
        Dim act_solidcolor_application As New action_solidcolor_application(Nothing)
        _actions.Add(act_solidcolor_application)
        ' Entries 74 to 76 are the sub-path actions. Subpathinfo sorts before subpathitem and
        ' subpathitems.
        Dim act_subpathinfo_application As New action_subpathinfo_application(Nothing)
        _actions.Add(act_subpathinfo_application)
        Dim act_subpathitem_application As New action_subpathitem_application(Nothing)
        _actions.Add(act_subpathitem_application)
        Dim act_subpathitems_application As New action_subpathitems_application(Nothing)
        _actions.Add(act_subpathitems_application)
        Dim act_targasaveoptions_application As New action_targasaveoptions_application(Nothing)
        _actions.Add(act_targasaveoptions_application)
        Dim act_textfont_application As New action_textfont_application(Nothing)
        _actions.Add(act_textfont_application)
        Dim act_textfonts_application As New action_textfonts_application(Nothing)
        _actions.Add(act_textfonts_application)
        Dim act_textitem_application As New action_textitem_application(Nothing)
        _actions.Add(act_textitem_application)
        Dim act_tiffsaveoptions_application As New action_tiffsaveoptions_application(Nothing)
        _actions.Add(act_tiffsaveoptions_application)
        ' This is the last of the 82 registrations. It matches the last id in SubjectTypeIds,
        ' PhotoshopXMPMetadataType.Id.
        Dim act_xmpmetadata_application As New action_xmpmetadata_application(Nothing)
        _actions.Add(act_xmpmetadata_application)

    End Sub


    ''' <summary>
    ''' No state enters this getter, so every instance returns the same value whether or not
    ''' InitializeMetadata has run.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            ' A fixed string. It differs in case and form from ImageKeys ("application") and from
            ' Id ("photoshop.application"), so the three are separate values and not
            ' interchangeable.
            Return "Application"
        End Get
    End Property

    ''' <summary>
    ''' Lists every subject type an action in this resolver accepts, as one comma-joined string.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Entries are joined with a bare comma, with no spaces and no trailing comma. For ids
            ' x, y and z in that order this returns "x,y,z". The order matches the registration
            ' order in InitializeMetadata. An id that itself contained a comma could not be told
            ' apart from two ids in this string. The string is rebuilt on every read.
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id & "," & PhotoshopActionReferenceType.Id & "," & PhotoshopApplicationType.Id & "," & PhotoshopArtLayerType.Id & "," & PhotoshopArtLayersType.Id & "," & PhotoshopBatchOptionsType.Id & "," & PhotoshopBitmapConversionOptionsType.Id & "," & PhotoshopBMPSaveOptionsType.Id & "," & PhotoshopCameraRAWOpenOptionsType.Id & "," & PhotoshopChannelType.Id & "," & PhotoshopChannelsType.Id & "," & PhotoshopCMYKColorType.Id & "," & PhotoshopColorSamplerType.Id & "," & PhotoshopColorSamplersType.Id & "," & PhotoshopContactSheetOptionsType.Id & "," & PhotoshopCountItemType.Id & "," & PhotoshopCountItemsType.Id & "," & PhotoshopDCS1_SaveOptionsType.Id & "," & PhotoshopDCS2_SaveOptionsType.Id & "," & PhotoshopDICOMOpenOptionsType.Id & "," & PhotoshopDocumentType.Id & "," & PhotoshopDocumentInfoType.Id & "," & PhotoshopDocumentsType.Id & "," & PhotoshopEPSOpenOptionsType.Id & "," & PhotoshopEPSSaveOptionsType.Id & "," & PhotoshopExportOptionsIllustratorType.Id & "," & PhotoshopExportOptionsSaveForWebType.Id & "," & PhotoshopGalleryBannerOptionsType.Id & "," & PhotoshopGalleryCustomColorOptionsType.Id & "," & PhotoshopGalleryImagesOptionsType.Id & "," & PhotoshopGalleryOptionsType.Id & "," & PhotoshopGallerySecurityOptionsType.Id & "," & PhotoshopGalleryThumbnailOptionsType.Id & "," & PhotoshopGIFSaveOptionsType.Id & "," & PhotoshopGrayColorType.Id & "," & PhotoshopHistoryStateType.Id & "," & PhotoshopHistoryStatesType.Id & "," & PhotoshopHSBColorType.Id & "," & PhotoshopIndexedConversionOptionsType.Id & "," & PhotoshopJPEGSaveOptionsType.Id & "," & PhotoshopLabColorType.Id & "," & PhotoshopLayerCompType.Id & "," & PhotoshopLayerCompsType.Id & "," & PhotoshopLayersType.Id & "," & PhotoshopLayerSetType.Id & "," & PhotoshopLayerSetsType.Id & "," & PhotoshopMeasurementLogType.Id & "," & PhotoshopMeasurementScaleType.Id & "," & PhotoshopNoColorType.Id & "," & PhotoshopNotifierType.Id & "," & PhotoshopNotifiersType.Id & "," & PhotoshopPathItemType.Id & "," & PhotoshopPathItemsType.Id & "," & PhotoshopPathPointType.Id & "," & PhotoshopPathPointInfoType.Id & "," & PhotoshopPathPointsType.Id & "," & PhotoshopPDFOpenOptionsType.Id & "," & PhotoshopPDFSaveOptionsType.Id & "," & PhotoshopPhotoCDOpenOptionsType.Id & "," & PhotoshopPhotoshopSaveOptionsType.Id & "," & PhotoshopPICTFileSaveOptionsType.Id & "," & PhotoshopPicturePackageOptionsType.Id & "," & PhotoshopPixarSaveOptionsType.Id & "," & PhotoshopPNGSaveOptionsType.Id & "," & PhotoshopPreferencesType.Id & "," & PhotoshopPresentationOptionsType.Id & "," & PhotoshopRawFormatOpenOptionsType.Id & "," & PhotoshopRawSaveOptionsType.Id & "," & PhotoshopRGBColorType.Id & "," & PhotoshopSelectionType.Id & "," & PhotoshopSGIRGBSaveOptionsType.Id & "," & PhotoshopSolidColorType.Id & "," & PhotoshopSubPathInfoType.Id & "," & PhotoshopSubPathItemType.Id & "," & PhotoshopSubPathItemsType.Id & "," & PhotoshopTargaSaveOptionsType.Id & "," & PhotoshopTextFontType.Id & "," & PhotoshopTextFontsType.Id & "," & PhotoshopTextItemType.Id & "," & PhotoshopTiffSaveOptionsType.Id & "," & PhotoshopXMPMetadataType.Id
        End Get
    End Property

    ''' <summary>
    ''' This uses the same comma-joined format as SubjectTypeIds with only one entry. Splitting it
    ''' on commas yields exactly one id, as long as that id contains no comma.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' A single id with no comma. Every action here produces this type, matching the last
            ' argument of each action's base call.
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    ''' <summary>
    ''' Overloads hides any inherited Id with the same signature. Because it is Shared, the
    ''' resolver's id can be read from the class without an instance, and TypeId forwards to it.
    ''' </summary>
    Public Overloads Shared ReadOnly Property Id() As String
        Get
            ' The resolver's own id. TypeId returns it unchanged, so editing this string changes
            ' both.
            Return "photoshop.application"
        End Get
    End Property

    ''' <summary>
    ''' Because TypeId is Overrides, it is reached through a reference typed as the base class. The
    ''' Shared Id above is not reached that way, so instance callers get the resolver id from here.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' The instance view of the shared Id, so code holding only an instance sees the same
            ' value as code using the class.
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' The key equals the part of Id after the dot, but no code ties the two strings together. Each
    ''' has to be edited on its own.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' A single lowercase key with no comma.
            Return "application"
        End Get
    End Property


#Region "actions"
    ''' <summary>
    ''' This is the pattern for all 82 nested actions. They differ only in the subject type id and
    ''' the lowercase first argument. Each one turns a subject into the application through the
    ''' subject's own Application member, so a change to the pattern here has to be repeated in
    ''' every one of them.
    ''' </summary>
    Public Class action_actiondescriptor_application
        Inherits ElementResolverAction

        ''' <summary>
        ''' InitializeMetadata passes Nothing here, so attributes reaches the base constructor as
        ''' Nothing. For this action, ActionDescriptor lowercases to actiondescriptor for the first
        ''' argument.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The first argument is the subject type's name with the leading Photoshop and the
            ' trailing Type removed, then lowercased. For example,
            ' PhotoshopPhotoshopSaveOptionsType drops one prefix to give PhotoshopSaveOptions,
            ' then photoshopsaveoptions. Every action here keeps this rule, and its class name is
            ' action_ plus that string plus _application. The two ids must be the type tested in
            ' CanHandle and the type wrapped in Execute.
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, PhotoshopApplicationType.Id)
        End Sub

        ''' <summary>
        ''' Only the previous step's result type decides. The resolver, scope and context arguments
        ''' are ignored, so the same subject is accepted in every scope.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' accessor.prev and accessor.prev.result must both be set. If either is Nothing,
            ' reading it throws a NullReferenceException instead of returning False. The
            ' comparison uses VB's = on strings, so the project's Option Compare setting decides
            ' whether case matters.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                ' This is True for an action descriptor subject, the first id in SubjectTypeIds
                ' and the first action registered in InitializeMetadata.
                Return True
            Else
                ' Any other id ends here, the application id included. An action list subject, for
                ' instance, is refused by this action and accepted by
                ' action_actionlist_application instead.
                Return False
            End If
        End Function

        ''' <summary>
        ''' Assumes CanHandle has already returned True for this accessor. The type id is not
        ''' checked again, so on any other subject the result depends only on whether that object
        ''' happens to expose an Application member.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Obj is kept As Object with no cast, which is what makes the next line bind at run
            ' time.
            Dim o As Object = accessor.prev.result.Obj
            ' o is declared As Object, so this call is late-bound. It needs Option Strict Off, and
            ' the member is looked up at run time on whatever object the previous step produced.
            ' If that object has no Application member, the call throws here and never returns
            ' Nothing.
            Dim oSubject As Object = o.Application
            ' Whatever Application returned, Nothing included, is passed to
            ' PhotoshopApplicationType.Result unchecked. The wrapped value replaces any earlier
            ' accessor.result.
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            ' Set only after result has been assigned. If Application or Result throws in the
            ' lines above, resolved is left as it was and never marks a step that produced no
            ' result.
            accessor.resolved = True
            ' Returns the same object just stored in accessor.result, so callers may read either
            ' one.
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Registered second. It accepts a PhotoshopActionListType.Id subject, which is also the type
    ''' named in its base call, and yields the application exactly as the first action does.
    ''' </summary>
    Public Class action_actionlist_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PhotoshopActionListType loses Photoshop and Type to give ActionList, which
            ' lowercases to actionlist. The subject id in this call must be the same one tested in
            ' CanHandle below.
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This is an exact match on the action list id. An action descriptor or action
            ' reference result fails this test even though its name shares the action prefix.
            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Obj is read without a cast. For an action list step it is whatever object the
            ' earlier step stored, and its runtime type is never checked here.
            Dim o As Object = accessor.prev.result.Obj
            ' The action list object's own Application member supplies the result, bound at run
            ' time on o just as in the first action.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            ' The caller gets the wrapped application, the same reference now held in
            ' accessor.result, rather than the raw object held in oSubject.
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Registered third, for PhotoshopActionReferenceType.Id subjects. Its base call and CanHandle
    ''' must keep naming that same type id.
    ''' </summary>
    Public Class action_actionreference_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' ActionReference lowercases to actionreference, the third first argument. It matches
            ' the third entry in both InitializeMetadata and SubjectTypeIds.
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An action list id, the entry just before this one, returns False here. Only the
            ' action reference id returns True.
            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' If the action reference object raises from its Application member, the exception
            ' leaves Execute before accessor.result changes.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' The only action whose subject and result are the same type id. A script can therefore ask an
    ''' application for its application and land on the same type, but Execute still reads
    ''' .Application instead of passing the subject through.
    ''' </summary>
    Public Class action_application_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids are both PhotoshopApplicationType.Id, so the id this action
            ' accepts is also the id it yields.
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Of the 82 tests in this resolver, this is the only one that compares against the
            ' same id ResultTypeIds returns.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' Application is read from the application object instead of reusing o. Whatever that
            ' member returns becomes the new result, even if it is a different object from o.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopArtLayerType.Id subjects, registered right after
    ''' action_application_application. The first argument, artlayer, follows the shared naming
    ''' rule.
    ''' </summary>
    Public Class action_artlayer_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' With the action_ prefix and the _application suffix, the first argument artlayer
            ' gives exactly this class name.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An art layers collection id fails here and is handled by the next action. This test
            ' accepts only the single art layer id.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' On an art layer subject this reads the layer object's Application member. The layer
            ' itself is not kept in the result.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopArtLayersType.Id subjects. It sits next to action_artlayer_application in both
    ''' InitializeMetadata and SubjectTypeIds.
    ''' </summary>
    Public Class action_artlayers_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' ArtLayers lowercases to artlayers. A single trailing s is all that separates it from
            ' artlayer, so the two strings must stay distinct.
            MyBase.New("artlayers", attributes, PhotoshopArtLayersType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This is True only for the collection id. An art layer result, registered just
            ' before, gets False.
            If accessor.prev.result.TypeId = PhotoshopArtLayersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The collection object must itself expose Application. Nothing here steps into one of
            ' its items first.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Accepts only PhotoshopBatchOptionsType.Id. Its subject id in the base call, its CanHandle
    ''' test and its place in SubjectTypeIds must all agree.
    ''' </summary>
    Public Class action_batchoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' BatchOptions lowercases to batchoptions, entry seven of 82.
            MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A batch options subject is the only input that yields True. No other options type
            ' passes this test.
            If accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' Batch options subjects are treated like any other: the object's Application member
            ' is read at run time, with no check that it exists.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopBitmapConversionOptionsType.Id subjects. Renaming that type would require
    ''' matching edits here, in InitializeMetadata and in SubjectTypeIds.
    ''' </summary>
    Public Class action_bitmapconversionoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' BitmapConversionOptions lowercases to bitmapconversionoptions. This is a different
            ' id from indexed conversion options, which has its own action at entry 40.
            MyBase.New("bitmapconversionoptions", attributes, PhotoshopBitmapConversionOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The comparison is against PhotoshopBitmapConversionOptionsType.Id alone, so an
            ' indexed conversion options result returns False here.
            If accessor.prev.result.TypeId = PhotoshopBitmapConversionOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            Dim oSubject As Object = o.Application
            ' The wrapper is built from oSubject, not from o, so the conversion options object
            ' does not carry over into the result.
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopBMPSaveOptionsType.Id subjects. Under the naming rule, BMPSaveOptions
    ''' lowercases to bmpsaveoptions.
    ''' </summary>
    Public Class action_bmpsaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry nine. The first argument keeps every letter of BMPSaveOptions, only
            ' lowercased.
            MyBase.New("bmpsaveoptions", attributes, PhotoshopBMPSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a BMP save options result passes. Each other save options type is tested by its
            ' own action.
            If accessor.prev.result.TypeId = PhotoshopBMPSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' Application is read from the save options object the previous step produced.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopCameraRAWOpenOptionsType.Id subjects. CameraRAWOpenOptions lowercases in full
    ''' to camerarawopenoptions, with no separator added at the case change.
    ''' </summary>
    Public Class action_camerarawopenoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry ten. CanHandle compares the subject id, not this first argument, so
            ' the string here plays no part in which subjects this class accepts.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A raw format open options result does not pass. Camera raw and raw format open
            ' options are separate ids with separate actions.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' For a camera raw open options subject, the options object itself must have an
            ' Application member, or this line throws.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopChannelType.Id subjects, registered eleventh. It is the single-item counterpart
    ''' beside action_channels_application in both lists.
    ''' </summary>
    Public Class action_channel_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Channel lowercases to channel. Once prefix and suffix are removed, only the case
            ' changes.
            MyBase.New("channel", attributes, PhotoshopChannelType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A channels collection result fails this test and is left to the next action.
            If accessor.prev.result.TypeId = PhotoshopChannelType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The step's outcome rests entirely on this one call to the channel object's
            ' Application member.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopChannelsType.Id subjects. Like every action here, it reads Application from the
    ''' subject object itself, whatever kind of object that is.
    ''' </summary>
    Public Class action_channels_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Channels lowercases to channels, id number 12 in SubjectTypeIds.
            MyBase.New("channels", attributes, PhotoshopChannelsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This is an exact match against the collection id, so a single channel result gives
            ' False.
            If accessor.prev.result.TypeId = PhotoshopChannelsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The collection object, not one of its items, is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopCMYKColorType.Id subjects. CMYKColor lowercases to cmykcolor in the first
    ''' argument.
    ''' </summary>
    Public Class action_cmykcolor_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 13, the first colour-model action. Gray, HSB, Lab and RGB colour each
            ' get their own action later in the list.
            MyBase.New("cmykcolor", attributes, PhotoshopCMYKColorType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A solid colour or RGB colour result gives False. Only the CMYK colour id matches.
            If accessor.prev.result.TypeId = PhotoshopCMYKColorType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The CMYK colour object must expose Application for this line to succeed.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopColorSamplerType.Id subjects. Its CanHandle accepts no other type id.
    ''' </summary>
    Public Class action_colorsampler_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' ColorSampler lowercases to colorsampler, entry 14, placed directly before its
            ' collection colorsamplers.
            MyBase.New("colorsampler", attributes, PhotoshopColorSamplerType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This accepts only the single colour sampler id. The colour samplers collection is
            ' tested by its own action and gives False here.
            If accessor.prev.result.TypeId = PhotoshopColorSamplerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' Application is read from the sampler object the previous step stored in Obj.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopColorSamplersType.Id subjects, registered fifteenth and listed fifteenth in
    ''' SubjectTypeIds.
    ''' </summary>
    Public Class action_colorsamplers_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' ColorSamplers lowercases to colorsamplers.
            MyBase.New("colorsamplers", attributes, PhotoshopColorSamplersType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The single sampler id, registered one entry earlier, does not match this test.
            If accessor.prev.result.TypeId = PhotoshopColorSamplersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            Dim oSubject As Object = o.Application
            ' The application read from the samplers collection is wrapped as the one result type
            ' this resolver produces.
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopContactSheetOptionsType.Id subjects. The subject id appears twice in this
    ''' class, in the base call and in CanHandle, and both must change together.
    ''' </summary>
    Public Class action_contactsheetoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' ContactSheetOptions lowercases to contactsheetoptions, entry 16.
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This is True only for contact sheet options. Gallery, picture package and
            ' presentation options are tested by their own actions.
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' Obj of the previous step is treated as the contact sheet options object and asked
            ' for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            ' Nothing in this class resets resolved to False. The only write to it here is this
            ' True.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopCountItemType.Id subjects. It yields the application without touching resolver,
    ''' scope or context.
    ''' </summary>
    Public Class action_countitem_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' CountItem lowercases to countitem, registered as entry 17.
            MyBase.New("countitem", attributes, PhotoshopCountItemType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This is an exact match on the count item id. Its collection, count items, comes next
            ' and fails this test.
            If accessor.prev.result.TypeId = PhotoshopCountItemType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The count item object is asked for Application. A missing member raises here instead
            ' of yielding an empty result.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopCountItemsType.Id subjects, placed right after action_countitem_application in
    ''' InitializeMetadata.
    ''' </summary>
    Public Class action_countitems_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' CountItems lowercases to countitems.
            MyBase.New("countitems", attributes, PhotoshopCountItemsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This accepts only the collection id. The single count item id is handled one entry
            ' earlier.
            If accessor.prev.result.TypeId = PhotoshopCountItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The count items collection is asked for Application directly.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopDCS1_SaveOptionsType.Id subjects. The underscore in the type name is kept, so
    ''' the first argument is dcs1_saveoptions and the class name carries it too.
    ''' </summary>
    Public Class action_dcs1_saveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 19. DCS1 and DCS2 differ only in the digit, which is kept in both the
            ' first argument and the class name.
            MyBase.New("dcs1_saveoptions", attributes, PhotoshopDCS1_SaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A DCS2 save options result gives False. Each DCS variant has its own action.
            If accessor.prev.result.TypeId = PhotoshopDCS1_SaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The DCS1 save options object is the receiver of the late-bound Application call.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopDCS2_SaveOptionsType.Id subjects. It keeps the same underscore rule as
    ''' action_dcs1_saveoptions_application.
    ''' </summary>
    Public Class action_dcs2_saveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' DCS2_SaveOptions lowercases to dcs2_saveoptions, entry 20, right after the DCS1
            ' action.
            MyBase.New("dcs2_saveoptions", attributes, PhotoshopDCS2_SaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the DCS2 id passes, so a DCS1 result is refused here.
            If accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            Dim oSubject As Object = o.Application
            ' The application from the DCS2 options object is wrapped without any check, as in
            ' every action here.
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopDICOMOpenOptionsType.Id subjects. DICOMOpenOptions lowercases to
    ''' dicomopenoptions.
    ''' </summary>
    Public Class action_dicomopenoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 21, the only DICOM entry in either list.
            MyBase.New("dicomopenoptions", attributes, PhotoshopDICOMOpenOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This compares with the DICOM open options id. The other open options types each have
            ' a separate test.
            If accessor.prev.result.TypeId = PhotoshopDICOMOpenOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The DICOM open options object must expose Application for this step to resolve.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopDocumentType.Id subjects, registered twenty-second. It reaches the application
    ''' through the document object's own Application member.
    ''' </summary>
    Public Class action_document_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Document lowercases to document, the shortest of the three document-related first
            ' arguments.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Document info and documents results both fail this test. The three ids are kept
            ' apart by exact comparison.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' o is the document object the earlier step stored in its result's Obj.
            Dim o As Object = accessor.prev.result.Obj
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopDocumentInfoType.Id subjects. Its first argument, documentinfo, must stay
    ''' distinct from document and documents.
    ''' </summary>
    Public Class action_documentinfo_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' DocumentInfo lowercases to documentinfo, entry 23.
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the document info id passes. A document result fails even though its first
            ' argument is a prefix of this one.
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The document info object is asked for Application directly, without going through a
            ' document.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopDocumentsType.Id subjects. It follows action_documentinfo_application in both
    ''' lists.
    ''' </summary>
    Public Class action_documents_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Documents lowercases to documents, entry 24.
            MyBase.New("documents", attributes, PhotoshopDocumentsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This accepts only the collection id.
            If accessor.prev.result.TypeId = PhotoshopDocumentsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The documents collection itself is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopEPSOpenOptionsType.Id subjects. EPSOpenOptions lowercases to epsopenoptions.
    ''' </summary>
    Public Class action_epsopenoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 25, followed at 26 by the EPS save options action.
            MyBase.New("epsopenoptions", attributes, PhotoshopEPSOpenOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An EPS save options result fails this test.
            If accessor.prev.result.TypeId = PhotoshopEPSOpenOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The EPS open options object is the receiver here. Its Application member decides the
            ' result.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopEPSSaveOptionsType.Id subjects. It accepts nothing registered for the open
    ''' options above.
    ''' </summary>
    Public Class action_epssaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' EPSSaveOptions lowercases to epssaveoptions, entry 26.
            MyBase.New("epssaveoptions", attributes, PhotoshopEPSSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This compares with the save options id only.
            If accessor.prev.result.TypeId = PhotoshopEPSSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            Dim oSubject As Object = o.Application
            ' The EPS save options object's application is wrapped as the new result.
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopExportOptionsIllustratorType.Id subjects. The whole middle of the type name
    ''' becomes the first argument, exportoptionsillustrator.
    ''' </summary>
    Public Class action_exportoptionsillustrator_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 27, placed before the save-for-web export options action because
            ' illustrator sorts before saveforweb.
            MyBase.New("exportoptionsillustrator", attributes, PhotoshopExportOptionsIllustratorType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A save-for-web export options result fails here and is handled by the next action.
            If accessor.prev.result.TypeId = PhotoshopExportOptionsIllustratorType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The Illustrator export options object is asked for Application at run time.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopExportOptionsSaveForWebType.Id subjects. The first argument,
    ''' exportoptionssaveforweb, follows the same rule.
    ''' </summary>
    Public Class action_exportoptionssaveforweb_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' ExportOptionsSaveForWeb drops Photoshop and Type and lowercases to this string,
            ' entry 28.
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the save-for-web export options id passes.
            If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The save-for-web options object must have an Application member, or the step throws
            ' here.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopGalleryBannerOptionsType.Id subjects. This is the first of six gallery actions,
    ''' registered together.
    ''' </summary>
    Public Class action_gallerybanneroptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' GalleryBannerOptions lowercases to gallerybanneroptions, entry 29.
            MyBase.New("gallerybanneroptions", attributes, PhotoshopGalleryBannerOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any other gallery options id returns False.
            If accessor.prev.result.TypeId = PhotoshopGalleryBannerOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The banner options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopGalleryCustomColorOptionsType.Id subjects, the second gallery action in
    ''' registration order.
    ''' </summary>
    Public Class action_gallerycustomcoloroptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' GalleryCustomColorOptions lowercases to gallerycustomcoloroptions, entry 30.
            MyBase.New("gallerycustomcoloroptions", attributes, PhotoshopGalleryCustomColorOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the custom colour gallery options id passes. The five other gallery ids each
            ' fail.
            If accessor.prev.result.TypeId = PhotoshopGalleryCustomColorOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The custom colour options object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopGalleryImagesOptionsType.Id subjects. Its subject id must match the one in
    ''' SubjectTypeIds exactly, or CanHandle and the advertised list would disagree.
    ''' </summary>
    Public Class action_galleryimagesoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' GalleryImagesOptions lowercases to galleryimagesoptions, entry 31.
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Exact equality with the images options id is the only way to get True.
            If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The images options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopGalleryOptionsType.Id subjects. This is the plain galleryoptions entry,
    ''' separate from the more specific gallery actions around it.
    ''' </summary>
    Public Class action_galleryoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' GalleryOptions lowercases to galleryoptions, entry 32. It sorts after
            ' galleryimagesoptions because i comes before o.
            MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A more specific gallery options id, such as the banner or thumbnail one, does not
            ' match the plain gallery options id here.
            If accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The gallery options object is the receiver of the Application call.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopGallerySecurityOptionsType.Id subjects, registered after
    ''' action_galleryoptions_application.
    ''' </summary>
    Public Class action_gallerysecurityoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' GallerySecurityOptions lowercases to gallerysecurityoptions, entry 33.
            MyBase.New("gallerysecurityoptions", attributes, PhotoshopGallerySecurityOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the security options id passes.
            If accessor.prev.result.TypeId = PhotoshopGallerySecurityOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The security options object must expose Application for this line to succeed.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopGalleryThumbnailOptionsType.Id subjects. This is the last of the gallery
    ''' actions.
    ''' </summary>
    Public Class action_gallerythumbnailoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' GalleryThumbnailOptions lowercases to gallerythumbnailoptions, entry 34, closing the
            ' gallery run.
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the thumbnail options id passes. The other gallery ids return False.
            If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The thumbnail options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopGIFSaveOptionsType.Id subjects. GIFSaveOptions lowercases to gifsaveoptions.
    ''' </summary>
    Public Class action_gifsaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 35. It sorts after the gallery entries because gi comes after ga.
            MyBase.New("gifsaveoptions", attributes, PhotoshopGIFSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the GIF save options id passes.
            If accessor.prev.result.TypeId = PhotoshopGIFSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The GIF save options object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopGrayColorType.Id subjects. Like the other colour actions, it yields the
    ''' application through the colour object's Application member.
    ''' </summary>
    Public Class action_graycolor_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' GrayColor lowercases to graycolor, entry 36.
            MyBase.New("graycolor", attributes, PhotoshopGrayColorType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A gray colour result is the only one accepted. Other colour ids go to their own
            ' actions.
            If accessor.prev.result.TypeId = PhotoshopGrayColorType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The gray colour object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopHistoryStateType.Id subjects. Its CanHandle is an exact id match, so it does
    ''' not accept the historystates type.
    ''' </summary>
    Public Class action_historystate_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' HistoryState lowercases to historystate, entry 37.
            MyBase.New("historystate", attributes, PhotoshopHistoryStateType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the single history state id returns True.
            If accessor.prev.result.TypeId = PhotoshopHistoryStateType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The history state object is the receiver here.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopHistoryStatesType.Id subjects, next to action_historystate_application in both
    ''' lists.
    ''' </summary>
    Public Class action_historystates_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' HistoryStates lowercases to historystates, entry 38.
            MyBase.New("historystates", attributes, PhotoshopHistoryStatesType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A single history state result fails this test.
            If accessor.prev.result.TypeId = PhotoshopHistoryStatesType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The history states collection itself is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopHSBColorType.Id subjects. HSBColor lowercases to hsbcolor.
    ''' </summary>
    Public Class action_hsbcolor_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 39. It sorts after historystates because hs comes after hi.
            MyBase.New("hsbcolor", attributes, PhotoshopHSBColorType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the HSB colour id passes.
            If accessor.prev.result.TypeId = PhotoshopHSBColorType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The HSB colour object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopIndexedConversionOptionsType.Id subjects, registered fortieth.
    ''' </summary>
    Public Class action_indexedconversionoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' IndexedConversionOptions lowercases to indexedconversionoptions.
            MyBase.New("indexedconversionoptions", attributes, PhotoshopIndexedConversionOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A bitmap conversion options result fails here. Only the indexed conversion id
            ' passes.
            If accessor.prev.result.TypeId = PhotoshopIndexedConversionOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The indexed conversion options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopJPEGSaveOptionsType.Id subjects. JPEGSaveOptions lowercases to jpegsaveoptions.
    ''' </summary>
    Public Class action_jpegsaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 41, between indexed conversion options and Lab colour.
            MyBase.New("jpegsaveoptions", attributes, PhotoshopJPEGSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the JPEG save options id returns True.
            If accessor.prev.result.TypeId = PhotoshopJPEGSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The JPEG save options object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopLabColorType.Id subjects. The mixed-case Lab becomes lab in labcolor.
    ''' </summary>
    Public Class action_labcolor_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 42. Labcolor sorts before layercomp because b comes before y.
            MyBase.New("labcolor", attributes, PhotoshopLabColorType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the Lab colour id passes.
            If accessor.prev.result.TypeId = PhotoshopLabColorType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The Lab colour object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopLayerCompType.Id subjects. Its first argument, layercomp, must stay distinct
    ''' from layercomps.
    ''' </summary>
    Public Class action_layercomp_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' LayerComp lowercases to layercomp, entry 43.
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A layer comps collection result fails this test.
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The layer comp object is the receiver of the Application call.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopLayerCompsType.Id subjects, registered right after
    ''' action_layercomp_application.
    ''' </summary>
    Public Class action_layercomps_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' LayerComps lowercases to layercomps, entry 44.
            MyBase.New("layercomps", attributes, PhotoshopLayerCompsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the collection id passes. A single layer comp result gives False.
            If accessor.prev.result.TypeId = PhotoshopLayerCompsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The layer comps collection itself supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopLayersType.Id subjects. It is registered between the layer comp and layer set
    ''' actions, in the same position as in SubjectTypeIds.
    ''' </summary>
    Public Class action_layers_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Layers lowercases to layers, entry 45.
            MyBase.New("layers", attributes, PhotoshopLayersType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the layers id passes. Art layer, art layers, layer set and layer sets results
            ' each fail.
            If accessor.prev.result.TypeId = PhotoshopLayersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The layers object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopLayerSetType.Id subjects. LayerSet lowercases to layerset.
    ''' </summary>
    Public Class action_layerset_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 46, placed after layers and before layersets.
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the single layer set id passes.
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The layer set object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopLayerSetsType.Id subjects, next to action_layerset_application in both lists.
    ''' </summary>
    Public Class action_layersets_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' LayerSets lowercases to layersets, entry 47.
            MyBase.New("layersets", attributes, PhotoshopLayerSetsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A single layer set result fails this test.
            If accessor.prev.result.TypeId = PhotoshopLayerSetsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The layer sets collection is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopMeasurementLogType.Id subjects. It reaches the application the same late-bound
    ''' way as every other action.
    ''' </summary>
    Public Class action_measurementlog_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' MeasurementLog lowercases to measurementlog, entry 48.
            MyBase.New("measurementlog", attributes, PhotoshopMeasurementLogType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the measurement log id passes. Measurement scale has its own test in the next
            ' action.
            If accessor.prev.result.TypeId = PhotoshopMeasurementLogType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The measurement log object is the receiver of the Application call.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopMeasurementScaleType.Id subjects, registered after
    ''' action_measurementlog_application.
    ''' </summary>
    Public Class action_measurementscale_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' MeasurementScale lowercases to measurementscale, entry 49.
            MyBase.New("measurementscale", attributes, PhotoshopMeasurementScaleType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A measurement log result fails here.
            If accessor.prev.result.TypeId = PhotoshopMeasurementScaleType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The measurement scale object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopNoColorType.Id subjects. Its Execute still reads Application from the subject
    ''' and has no special path for this type.
    ''' </summary>
    Public Class action_nocolor_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' NoColor lowercases to nocolor, entry 50.
            MyBase.New("nocolor", attributes, PhotoshopNoColorType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the no-colour id passes.
            If accessor.prev.result.TypeId = PhotoshopNoColorType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The no-colour object must have an Application member for this step to resolve.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopNotifierType.Id subjects. Its CanHandle does not accept the notifiers type.
    ''' </summary>
    Public Class action_notifier_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Notifier lowercases to notifier, entry 51. It sorts after nocolor because c comes
            ' before t.
            MyBase.New("notifier", attributes, PhotoshopNotifierType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the single notifier id returns True.
            If accessor.prev.result.TypeId = PhotoshopNotifierType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The notifier object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopNotifiersType.Id subjects, registered fifty-second.
    ''' </summary>
    Public Class action_notifiers_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Notifiers lowercases to notifiers.
            MyBase.New("notifiers", attributes, PhotoshopNotifiersType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A single notifier result fails this test.
            If accessor.prev.result.TypeId = PhotoshopNotifiersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The notifiers collection itself supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPathItemType.Id subjects. This is the first of the path actions, which are
    ''' registered in a block.
    ''' </summary>
    Public Class action_pathitem_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PathItem lowercases to pathitem, entry 53.
            MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the path item id passes. Sub-path item ids are tested by the sub-path actions.
            If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The path item object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPathItemsType.Id subjects, right after action_pathitem_application.
    ''' </summary>
    Public Class action_pathitems_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PathItems lowercases to pathitems, entry 54.
            MyBase.New("pathitems", attributes, PhotoshopPathItemsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A single path item result fails here.
            If accessor.prev.result.TypeId = PhotoshopPathItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The path items collection supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPathPointType.Id subjects. Its first argument, pathpoint, must stay distinct
    ''' from pathpointinfo and pathpoints.
    ''' </summary>
    Public Class action_pathpoint_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PathPoint lowercases to pathpoint, entry 55.
            MyBase.New("pathpoint", attributes, PhotoshopPathPointType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the path point id passes. Path point info and path points results each fail.
            If accessor.prev.result.TypeId = PhotoshopPathPointType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The path point object is the receiver of the Application call.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPathPointInfoType.Id subjects. It sits between pathpoint and pathpoints in both
    ''' lists.
    ''' </summary>
    Public Class action_pathpointinfo_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PathPointInfo lowercases to pathpointinfo, entry 56.
            MyBase.New("pathpointinfo", attributes, PhotoshopPathPointInfoType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the path point info id returns True.
            If accessor.prev.result.TypeId = PhotoshopPathPointInfoType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The path point info object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPathPointsType.Id subjects. This is the last of the path point actions.
    ''' </summary>
    Public Class action_pathpoints_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PathPoints lowercases to pathpoints, entry 57.
            MyBase.New("pathpoints", attributes, PhotoshopPathPointsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This accepts only the collection id.
            If accessor.prev.result.TypeId = PhotoshopPathPointsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The path points collection supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPDFOpenOptionsType.Id subjects. PDFOpenOptions lowercases to pdfopenoptions.
    ''' </summary>
    Public Class action_pdfopenoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 58, directly before the PDF save options action.
            MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A PDF save options result fails here.
            If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The PDF open options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPDFSaveOptionsType.Id subjects. It does not accept the PDF open options type.
    ''' </summary>
    Public Class action_pdfsaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PDFSaveOptions lowercases to pdfsaveoptions, entry 59.
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the PDF save options id passes.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The PDF save options object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPhotoCDOpenOptionsType.Id subjects. PhotoCDOpenOptions lowercases to
    ''' photocdopenoptions.
    ''' </summary>
    Public Class action_photocdopenoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 60. Photocdopenoptions sorts before photoshopsaveoptions because c
            ' comes before s.
            MyBase.New("photocdopenoptions", attributes, PhotoshopPhotoCDOpenOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the Photo CD open options id passes.
            If accessor.prev.result.TypeId = PhotoshopPhotoCDOpenOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The Photo CD open options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPhotoshopSaveOptionsType.Id subjects. Only the first Photoshop prefix is
    ''' dropped from the type name, which leaves photoshopsaveoptions as the first argument.
    ''' </summary>
    Public Class action_photoshopsaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 61. Because only the first Photoshop is dropped, the class name is
            ' action_photoshopsaveoptions_application.
            MyBase.New("photoshopsaveoptions", attributes, PhotoshopPhotoshopSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only this save options id passes. Each other save options type fails here.
            If accessor.prev.result.TypeId = PhotoshopPhotoshopSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The Photoshop save options object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPICTFileSaveOptionsType.Id subjects. PICTFileSaveOptions lowercases to
    ''' pictfilesaveoptions.
    ''' </summary>
    Public Class action_pictfilesaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 62, before picturepackageoptions because f comes before u.
            MyBase.New("pictfilesaveoptions", attributes, PhotoshopPICTFileSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the PICT file save options id passes.
            If accessor.prev.result.TypeId = PhotoshopPICTFileSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The PICT file save options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPicturePackageOptionsType.Id subjects, registered sixty-third.
    ''' </summary>
    Public Class action_picturepackageoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PicturePackageOptions lowercases to picturepackageoptions.
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the picture package options id passes. Contact sheet and gallery options fail.
            If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The picture package options object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPixarSaveOptionsType.Id subjects. Its id pair follows the shared pattern of
    ''' subject type then application type.
    ''' </summary>
    Public Class action_pixarsaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PixarSaveOptions lowercases to pixarsaveoptions, entry 64.
            MyBase.New("pixarsaveoptions", attributes, PhotoshopPixarSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the Pixar save options id returns True.
            If accessor.prev.result.TypeId = PhotoshopPixarSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The Pixar save options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPNGSaveOptionsType.Id subjects. PNGSaveOptions lowercases to pngsaveoptions.
    ''' </summary>
    Public Class action_pngsaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 65, between pixarsaveoptions and preferences.
            MyBase.New("pngsaveoptions", attributes, PhotoshopPNGSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the PNG save options id passes.
            If accessor.prev.result.TypeId = PhotoshopPNGSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The PNG save options object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPreferencesType.Id subjects. It yields the application from the preferences
    ''' object's own Application member.
    ''' </summary>
    Public Class action_preferences_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Preferences lowercases to preferences, entry 66.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the preferences id passes.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' o is the preferences object the previous step stored in its result.
            Dim o As Object = accessor.prev.result.Obj
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopPresentationOptionsType.Id subjects, registered sixty-seventh.
    ''' </summary>
    Public Class action_presentationoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PresentationOptions lowercases to presentationoptions. It sorts after preferences
            ' because f comes before s.
            MyBase.New("presentationoptions", attributes, PhotoshopPresentationOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the presentation options id passes.
            If accessor.prev.result.TypeId = PhotoshopPresentationOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The presentation options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopRawFormatOpenOptionsType.Id subjects. It is distinct from
    ''' action_camerarawopenoptions_application, and each accepts only its own id.
    ''' </summary>
    Public Class action_rawformatopenoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' RawFormatOpenOptions lowercases to rawformatopenoptions, entry 68.
            MyBase.New("rawformatopenoptions", attributes, PhotoshopRawFormatOpenOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A raw save options result fails this test.
            If accessor.prev.result.TypeId = PhotoshopRawFormatOpenOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The raw format open options object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopRawSaveOptionsType.Id subjects. It does not accept the raw format open options
    ''' type.
    ''' </summary>
    Public Class action_rawsaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' RawSaveOptions lowercases to rawsaveoptions, entry 69.
            MyBase.New("rawsaveoptions", attributes, PhotoshopRawSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the raw save options id returns True.
            If accessor.prev.result.TypeId = PhotoshopRawSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The raw save options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopRGBColorType.Id subjects. RGBColor lowercases to rgbcolor.
    ''' </summary>
    Public Class action_rgbcolor_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 70, after rawsaveoptions because g comes after a.
            MyBase.New("rgbcolor", attributes, PhotoshopRGBColorType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the RGB colour id passes. CMYK, gray, HSB, Lab and solid colour results each
            ' fail.
            If accessor.prev.result.TypeId = PhotoshopRGBColorType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The RGB colour object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopSelectionType.Id subjects, registered seventy-first.
    ''' </summary>
    Public Class action_selection_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Selection lowercases to selection.
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the selection id passes.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The selection object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopSGIRGBSaveOptionsType.Id subjects. SGIRGBSaveOptions lowercases to
    ''' sgirgbsaveoptions.
    ''' </summary>
    Public Class action_sgirgbsaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 72, after selection and before solidcolor.
            MyBase.New("sgirgbsaveoptions", attributes, PhotoshopSGIRGBSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the SGI RGB save options id passes.
            If accessor.prev.result.TypeId = PhotoshopSGIRGBSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The SGI RGB save options object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopSolidColorType.Id subjects. This is separate from the single colour-model
    ''' actions, and each accepts only its own type id.
    ''' </summary>
    Public Class action_solidcolor_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' SolidColor lowercases to solidcolor, entry 73.
            MyBase.New("solidcolor", attributes, PhotoshopSolidColorType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An RGB or other colour-model result fails this test, even where it may describe the
            ' same colour.
            If accessor.prev.result.TypeId = PhotoshopSolidColorType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The solid colour object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopSubPathInfoType.Id subjects. This is the first of three sub-path actions,
    ''' registered together.
    ''' </summary>
    Public Class action_subpathinfo_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' SubPathInfo lowercases to subpathinfo, entry 74.
            MyBase.New("subpathinfo", attributes, PhotoshopSubPathInfoType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the sub-path info id passes. Path point info is a separate id.
            If accessor.prev.result.TypeId = PhotoshopSubPathInfoType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The sub-path info object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopSubPathItemType.Id subjects. Its first argument, subpathitem, must stay
    ''' distinct from subpathitems.
    ''' </summary>
    Public Class action_subpathitem_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' SubPathItem lowercases to subpathitem, entry 75.
            MyBase.New("subpathitem", attributes, PhotoshopSubPathItemType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the single sub-path item id passes.
            If accessor.prev.result.TypeId = PhotoshopSubPathItemType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The sub-path item object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopSubPathItemsType.Id subjects. This is the last of the sub-path actions.
    ''' </summary>
    Public Class action_subpathitems_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' SubPathItems lowercases to subpathitems, entry 76.
            MyBase.New("subpathitems", attributes, PhotoshopSubPathItemsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A single sub-path item result fails this test.
            If accessor.prev.result.TypeId = PhotoshopSubPathItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The sub-path items collection supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopTargaSaveOptionsType.Id subjects, registered seventy-seventh.
    ''' </summary>
    Public Class action_targasaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' TargaSaveOptions lowercases to targasaveoptions.
            MyBase.New("targasaveoptions", attributes, PhotoshopTargaSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the Targa save options id passes.
            If accessor.prev.result.TypeId = PhotoshopTargaSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The Targa save options object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopTextFontType.Id subjects. Its CanHandle does not accept the textfonts type.
    ''' </summary>
    Public Class action_textfont_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' TextFont lowercases to textfont, entry 78.
            MyBase.New("textfont", attributes, PhotoshopTextFontType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the single text font id returns True.
            If accessor.prev.result.TypeId = PhotoshopTextFontType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The text font object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopTextFontsType.Id subjects, right after action_textfont_application.
    ''' </summary>
    Public Class action_textfonts_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' TextFonts lowercases to textfonts, entry 79.
            MyBase.New("textfonts", attributes, PhotoshopTextFontsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A single text font result fails this test.
            If accessor.prev.result.TypeId = PhotoshopTextFontsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The text fonts collection is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopTextItemType.Id subjects. It reaches the application through the text item
    ''' object itself.
    ''' </summary>
    Public Class action_textitem_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' TextItem lowercases to textitem, entry 80. It sorts after textfonts because i comes
            ' after f.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the text item id passes.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            Dim oSubject As Object = o.Application
            ' The application from the text item object is wrapped as the new result.
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopTiffSaveOptionsType.Id subjects. The mixed-case Tiff becomes tiff in
    ''' tiffsaveoptions.
    ''' </summary>
    Public Class action_tiffsaveoptions_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This is entry 81, between textitem and xmpmetadata.
            MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the TIFF save options id passes.
            If accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The TIFF save options object supplies the application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' For PhotoshopXMPMetadataType.Id subjects. This is the last action registered and the last id
    ''' in SubjectTypeIds, so a type added at the end belongs after it in both places.
    ''' </summary>
    Public Class action_xmpmetadata_application
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' XMPMetadata lowercases to xmpmetadata, entry 82.
            MyBase.New("xmpmetadata", attributes, PhotoshopXMPMetadataType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the XMP metadata id passes.
            If accessor.prev.result.TypeId = PhotoshopXMPMetadataType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim o As Object = accessor.prev.result.Obj
            ' The XMP metadata object is asked for Application.
            Dim oSubject As Object = o.Application
            accessor.result = PhotoshopApplicationType.Result(oSubject)
            accessor.resolved = True
            ' As in every action, the caller receives the wrapped application stored in
            ' accessor.result, not the raw object in oSubject.
            Return accessor.result
        End Function

    End Class


#End Region

End Class
