' Declares the exported halves of ten property resolvers, each pairing one property name with the
' subject types it reads from and the type of value it yields. InitializeMetadata builds one
' action object per subject type and adds it to the inherited _actions list; the action classes
' are nested in each resolver's matching Partial class. The Export attribute registers every
' resolver with MEF under the IElementResolver contract, so a container importing that contract
' picks them up without further wiring. Name, SubjectTypeIds, ResultTypeIds, TypeId and ImageKeys
' are fixed strings that describe each resolver to its callers.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
<Export(GetType(IElementResolver))>
Partial Public Class DesiredGlyphScalingResolver
    Inherits AbstractPhotoshopResolver

	''' <summary>
	''' MEF needs a public parameterless constructor to create an exported part. This one does no
	''' setup and leaves the action list to InitializeMetadata.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Adds the one action for PhotoshopTextItem subjects to the inherited _actions list; the
	''' action's class is nested in this resolver's other Partial part.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

	        ' property DesiredGlyphScaling acting on PhotoshopTextItem
	        Dim action_textitem_desiredglyphscaling = New action_textitem_desiredglyphscaling(0)
	        _actions.Add(action_textitem_desiredglyphscaling)

	End Sub

	''' <summary>
	''' Name matches the property that the action reads from the text item.
	''' </summary>
	Public Overrides ReadOnly Property Name() As String
		Get
	  		Return "DesiredGlyphScaling"
		End Get
	End Property

	''' <summary>
	''' There is one id because only one action is registered; resolvers with several actions join
	''' their ids with commas.
	''' </summary>
	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
	  		Return PhotoshopTextItemType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
	  		Return DoubleType.Id
		End Get
	End Property

	''' <summary>
	''' Shared, so the id can be read without an instance. TypeId returns the same string, so the
	''' two cannot drift apart.
	''' </summary>
	Public Shared ReadOnly Property Id() As String
		Get
	  		Return "photoshop.desiredglyphscaling"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
	  		Return Id
		End Get
	End Property

	''' <summary>
	''' ImageKeys is the property name in lower case.
	''' </summary>
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
	  		Return "desiredglyphscaling"
		End Get
	End Property
End Class


<Export(GetType(IElementResolver))>
Partial Public Class DesiredLetterScalingResolver
    Inherits AbstractPhotoshopResolver

	Public Sub New()

	End Sub

	''' <summary>
	''' Same layout as the glyph scaling resolver: a single text item action whose result is a
	''' Double.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

	        ' property DesiredLetterScaling acting on PhotoshopTextItem
	        Dim action_textitem_desiredletterscaling = New action_textitem_desiredletterscaling(0)
	        _actions.Add(action_textitem_desiredletterscaling)

	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
	  		Return "DesiredLetterScaling"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
	  		Return PhotoshopTextItemType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
	  		' DoubleType here agrees with the DoubleType.Result wrapping in the action's Execute.
	  		Return DoubleType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
	  		' The id is "photoshop." plus the lower-case property name, the pattern every resolver
	  		' in this group follows.
	  		Return "photoshop.desiredletterscaling"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
	  		Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
	  		Return "desiredletterscaling"
		End Get
	End Property
End Class


<Export(GetType(IElementResolver))>
Partial Public Class DesiredWordScalingResolver
    Inherits AbstractPhotoshopResolver

	Public Sub New()

	End Sub

	''' <summary>
	''' Registers the word scaling action; like the letter and glyph resolvers, it works only on
	''' text items.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

	        ' property DesiredWordScaling acting on PhotoshopTextItem
	        Dim action_textitem_desiredwordscaling = New action_textitem_desiredwordscaling(0)
	        _actions.Add(action_textitem_desiredwordscaling)

	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
	  		Return "DesiredWordScaling"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
	  		' Must list the subject type id of every action added in InitializeMetadata, here just
	  		' the text item.
	  		Return PhotoshopTextItemType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
	  		Return DoubleType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
	  		Return "photoshop.desiredwordscaling"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
	  		Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
	  		Return "desiredwordscaling"
		End Get
	End Property
End Class


<Export(GetType(IElementResolver))>
Partial Public Class DestinationFolderResolver
    Inherits AbstractPhotoshopResolver

	Public Sub New()

	End Sub

	''' <summary>
	''' The first resolver in this group whose subject is PhotoshopBatchOptions; its action yields a
	''' String.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

	        ' property DestinationFolder acting on PhotoshopBatchOptions
	        Dim action_batchoptions_destinationfolder = New action_batchoptions_destinationfolder(0)
	        _actions.Add(action_batchoptions_destinationfolder)

	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
	  		Return "DestinationFolder"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
	  		Return PhotoshopBatchOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
	  		' String result type, matching StringType.Result in the action.
	  		Return StringType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
	  		Return "photoshop.destinationfolder"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
	  		Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
	  		Return "destinationfolder"
		End Get
	End Property
End Class


<Export(GetType(IElementResolver))>
Partial Public Class DestinationProfileResolver
    Inherits AbstractPhotoshopResolver

	Public Sub New()

	End Sub

	''' <summary>
	''' The one action targets PDF save options, so a profile held by any other subject type is not
	''' handled by this resolver.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

	        ' property DestinationProfile acting on PhotoshopPDFSaveOptions
	        Dim action_pdfsaveoptions_destinationprofile = New action_pdfsaveoptions_destinationprofile(0)
	        _actions.Add(action_pdfsaveoptions_destinationprofile)

	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
	  		Return "DestinationProfile"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
	  		' Only the PDF save options id is listed; other save option types are not.
	  		Return PhotoshopPDFSaveOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
	  		Return StringType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
	  		Return "photoshop.destinationprofile"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
	  		Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
	  		Return "destinationprofile"
		End Get
	End Property
End Class


<Export(GetType(IElementResolver))>
Partial Public Class DestinationResolver
    Inherits AbstractPhotoshopResolver

	Public Sub New()

	End Sub

	''' <summary>
	''' Same batch options subject as DestinationFolder, but a separate resolver with its own name,
	''' id and result type.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

	        ' property Destination acting on PhotoshopBatchOptions
	        Dim action_batchoptions_destination = New action_batchoptions_destination(0)
	        _actions.Add(action_batchoptions_destination)

	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
	  		Return "Destination"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
	  		Return PhotoshopBatchOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
	  		' The result type is PhotoshopPsBatchDestinationTypeType rather than a string or
	  		' number, matching the wrapper the action uses.
	  		Return PhotoshopPsBatchDestinationTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
	  		Return "photoshop.destination"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
	  		Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
	  		Return "destination"
		End Get
	End Property
End Class


<Export(GetType(IElementResolver))>
Partial Public Class DimensionResolver
    Inherits AbstractPhotoshopResolver

	Public Sub New()

	End Sub

	''' <summary>
	''' Two actions, one for gallery images options and one for gallery thumbnail options. Their
	''' CanHandle checks exclude each other, so each subject is served by its own action.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

	        ' property Dimension acting on PhotoshopGalleryImagesOptions
	        Dim action_galleryimagesoptions_dimension = New action_galleryimagesoptions_dimension(0)
	        _actions.Add(action_galleryimagesoptions_dimension)

			' property Dimension acting on PhotoshopGalleryThumbnailOptions
	        Dim action_gallerythumbnailoptions_dimension = New action_gallerythumbnailoptions_dimension(0)
	        _actions.Add(action_gallerythumbnailoptions_dimension)

	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
	  		Return "Dimension"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
	  		' The ids are comma-joined with no spaces, in the order the actions are added: images
	  		' options id first, then thumbnail options id.
	  		Return PhotoshopGalleryImagesOptionsType.Id + "," + PhotoshopGalleryThumbnailOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
	  		' Both actions produce IntegerType results, so one result id covers them.
	  		Return IntegerType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
	  		Return "photoshop.dimension"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
	  		Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
	  		Return "dimension"
		End Get
	End Property
End Class


<Export(GetType(IElementResolver))>
Partial Public Class DirectionResolver
    Inherits AbstractPhotoshopResolver

	Public Sub New()

	End Sub

	''' <summary>
	''' Single text item action; the value it reads is wrapped as PhotoshopPsDirectionType.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

	        ' property Direction acting on PhotoshopTextItem
	        Dim action_textitem_direction = New action_textitem_direction(0)
	        _actions.Add(action_textitem_direction)

	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
	  		Return "Direction"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
	  		Return PhotoshopTextItemType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
	  		' Matches the wrapper used in the action's Execute.
	  		Return PhotoshopPsDirectionType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
	  		Return "photoshop.direction"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
	  		Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
	  		Return "direction"
		End Get
	End Property
End Class


<Export(GetType(IElementResolver))>
Partial Public Class DisplayDialogsResolver
    Inherits AbstractPhotoshopResolver

	Public Sub New()

	End Sub

	''' <summary>
	''' Unlike the other nine resolvers here, its action also handles assignment, by parsing the
	''' supplied value into the application's DisplayDialogs property.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

	        ' property DisplayDialogs acting on PhotoshopApplication
	        Dim action_application_displaydialogs = New action_application_displaydialogs(0)
	        _actions.Add(action_application_displaydialogs)

	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
	  		Return "DisplayDialogs"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
	  		' The subject is the application object itself rather than an options or text item
	  		' object.
	  		Return PhotoshopApplicationType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
	  		' This is the result type for a read; a set returns the application result instead, as
	  		' the action's Execute shows.
	  		Return PhotoshopPsDialogModesType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
	  		Return "photoshop.displaydialogs"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
	  		Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
	  		Return "displaydialogs"
		End Get
	End Property
End Class


<Export(GetType(IElementResolver))>
Partial Public Class DitherAmountResolver
    Inherits AbstractPhotoshopResolver

	Public Sub New()

	End Sub

	''' <summary>
	''' Three actions, one each for save-for-web export options, GIF save options and indexed
	''' conversion options, and all of them read an Integer DitherAmount.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

	        ' property DitherAmount acting on PhotoshopExportOptionsSaveForWeb
	        Dim action_exportoptionssaveforweb_ditheramount = New action_exportoptionssaveforweb_ditheramount(0)
	        _actions.Add(action_exportoptionssaveforweb_ditheramount)

			' property DitherAmount acting on PhotoshopGIFSaveOptions
	        Dim action_gifsaveoptions_ditheramount = New action_gifsaveoptions_ditheramount(0)
	        _actions.Add(action_gifsaveoptions_ditheramount)

			' property DitherAmount acting on PhotoshopIndexedConversionOptions
	        Dim action_indexedconversionoptions_ditheramount = New action_indexedconversionoptions_ditheramount(0)
	        _actions.Add(action_indexedconversionoptions_ditheramount)

	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
	  		Return "DitherAmount"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
	  		' Three ids joined by commas in the same order as the actions added above. Adding a
	  		' fourth subject needs both a new action and an id here.
	  		Return PhotoshopExportOptionsSaveForWebType.Id + "," + PhotoshopGIFSaveOptionsType.Id + "," + PhotoshopIndexedConversionOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
	  		' One Integer result id serves all three actions.
	  		Return IntegerType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
	  		Return "photoshop.ditheramount"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
	  		Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
	  		Return "ditheramount"
		End Get
	End Property
End Class
