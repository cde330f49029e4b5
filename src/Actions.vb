' Exposes scripting operations on Photoshop objects as pluggable resolvers, one resolver class per
' operation. Each resolver is exported through MEF under the IElementResolver contract and carries
' its own metadata: a display name, the shared "photoshop.*" id, subject and result type ids, and
' an image key. In InitializeMetadata each resolver builds one or more nested
' ElementResolverAction objects and adds them to the inherited _actions list. An action's
' CanHandle checks that the previous element in the chain produced a result of the action's
' subject type. Its Execute then calls a method or reads a property on that result's Obj, wraps
' the outcome in the result type, stores it on the accessor, marks the accessor resolved and
' returns the same value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute publishes this class under the IElementResolver contract, so an MEF
''' container that imports that contract picks it up; without the attribute the operation is never
''' discovered.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class CreateFirstSnapshotResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' This override fills the inherited _actions list, which holds the actions that do the work; a
    ''' resolver whose list stays empty has nothing for CanHandle or Execute to run.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_preferences_createfirstsnapshot(0)
        _actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "CreateFirstSnapshot"
        End Get
    End Property

    ''' <summary>
    ''' This id must match the subject type passed to the action's constructor and tested in
    ''' CanHandle, or the metadata would advertise a subject the action rejects.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    ''' <summary>
    ''' Because Id is shared, other code can refer to this operation without an instance; TypeId
    ''' returns the same string, so the static and instance lookups agree.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.createfirstsnapshot"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "createfirstsnapshot"
        End Get
    End Property

    ' Action: PreferencesCreateFirstSnapshot '
    Public Class action_preferences_createfirstsnapshot
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor takes the category string, the attributes, the subject type id
            ' and then the result type id; swapping the last two would reverse what the action
            ' declares it consumes and produces.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type id of the previous element's result is compared. The previous element
            ' and its result must already exist, because accessing a member of Nothing here raises
            ' a NullReferenceException instead of returning False.
            Return accessor.prev.result.TypeId = PhotoshopPreferencesType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The subject is the raw object held by the previous element's result, so the call
            ' below acts on whichever object that element resolved.
            Dim subj = accessor.prev.result.Obj
            ' The returned value is kept and wrapped as a Boolean below; the call itself also acts
            ' on the preferences object.
            Dim result = subj.CreateFirstSnapshot()
            accessor.result = BooleanType.Result(result)
            ' Setting resolved after storing the result means that once the flag is True, the
            ' accessor already holds the wrapped value.
            accessor.resolved = True

            ' The same object that was stored on accessor.result is returned, so callers see the
            ' stored value and the return value as one.
            Return accessor.result
        End Function

    End Class

End Class

''' <summary>
''' Exported like the other resolvers; this operation takes a text item and produces no value.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class CreatePathResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_textitem_createpath(0)
        _actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "CreatePath"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' EmptyType is the result type here because the text item's CreatePath is called only
            ' for its effect.
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.createpath"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "createpath"
        End Get
    End Property

    ' Action: TextItemCreatePath '
    Public Class action_textitem_createpath
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.prev.result.TypeId = PhotoshopTextItemType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subj = accessor.prev.result.Obj
            ' Any return value of CreatePath is discarded; the accessor gets an empty result
            ' instead.
            subj.CreatePath()
            ' EmptyType.Result() takes no argument, so the accessor is marked resolved with no
            ' value that later steps could build on.
            accessor.result = EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class CreationDateResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_documentinfo_creationdate(0)
        _actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "CreationDate"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is the document-info object, and the action reads a property from it
            ' instead of calling a method.
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.creationdate"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "creationdate"
        End Get
    End Property

    ' Action: DocumentInfoCreationDate '
    Public Class action_documentinfo_creationdate
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subj = accessor.prev.result.Obj
            ' CreationDate is read as a property, and whatever it holds is wrapped as a StringType
            ' result on the next line.
            Dim result = subj.CreationDate
            ' StringType.Result is given the raw property value, so any conversion to a string
            ' happens inside that wrapper.
            accessor.result = StringType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class CreditResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_documentinfo_credit(0)
        _actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Credit"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' This resolver shares its subject type with CreationDateResolver; the two are told
            ' apart by their ids and names, not by CanHandle, which tests the same type in both.
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.credit"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "credit"
        End Get
    End Property

    ' Action: DocumentInfoCredit '
    Public Class action_documentinfo_credit
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subj = accessor.prev.result.Obj
            ' Credit is a plain property read with no side effect on the document info, unlike the
            ' Crop and Cut actions that change their subject.
            Dim result = subj.Credit
            accessor.result = StringType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class CropPageResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_pdfopenoptions_croppage(0)
        _actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "CropPage"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPDFOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result type is a crop-type value rather than a primitive, so later steps receive
            ' it wrapped in its own type id.
            Return PhotoshopPsCropToTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.croppage"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "croppage"
        End Get
    End Property

    ' Action: PDFOpenOptionsCropPage '
    Public Class action_pdfopenoptions_croppage
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, PhotoshopPsCropToTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subj = accessor.prev.result.Obj
            ' CropPage is read from the PDF open options object; the action only reads it.
            Dim result = subj.CropPage
            ' Wrapping with PhotoshopPsCropToTypeType gives the result the type id that this
            ' resolver's ResultTypeIds advertises.
            accessor.result = PhotoshopPsCropToTypeType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class CropResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Crop is the only action here that declares parameters. Four are added in the order Bounds,
    ''' Angle, Width, Height, and Execute forwards param1 through param4 in that same order, so the
    ''' two lists must be kept in step.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_document_crop(0)
        ' Each parameter is declared with ObjectType.Id as its type id and False as its third
        ' argument.
        Dim param1 As New ElementResolverParameter("Bounds", ObjectType.Id, False)
        action0.Add(param1)
        Dim param2 As New ElementResolverParameter("Angle", ObjectType.Id, False)
        action0.Add(param2)
        Dim param3 As New ElementResolverParameter("Width", ObjectType.Id, False)
        action0.Add(param3)
        Dim param4 As New ElementResolverParameter("Height", ObjectType.Id, False)
        action0.Add(param4)
        _actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Crop"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.crop"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "crop"
        End Get
    End Property

    ' Action: DocumentCrop '
    Public Class action_document_crop
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.prev.result.TypeId = PhotoshopDocumentType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Each argument goes through CStr and then ScriptUtils.UndoubleQuotes, so Crop always
            ' receives strings, never numbers or objects.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim param2 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
            Dim param3 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param3))
            Dim param4 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param4))

            ' The subject is read only after all four arguments are converted, so a failing
            ' conversion stops the action before Crop is called.
            Dim subject = accessor.prev.result.Obj
            ' The four strings are passed positionally: Bounds, Angle, Width, Height.
            subject.Crop(param1, param2, param3, param4)
            ' Crop changes the document in place; the accessor gets an empty result, so nothing
            ' chains after this step.
            accessor.result = EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class CustomColorOptionsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_galleryoptions_customcoloroptions(0)
        _actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "CustomColorOptions"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is gallery options, and the result is a nested options object, not a
            ' primitive.
            Return PhotoshopGalleryOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopGalleryCustomColorOptionsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.customcoloroptions"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "customcoloroptions"
        End Get
    End Property

    ' Action: GalleryOptionsCustomColorOptions '
    Public Class action_galleryoptions_customcoloroptions
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, PhotoshopGalleryCustomColorOptionsType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subj = accessor.prev.result.Obj
            Dim result = subj.CustomColorOptions
            ' The nested options object is wrapped under its own type id, so a following element
            ' whose action expects PhotoshopGalleryCustomColorOptionsType can pass its CanHandle
            ' check and continue the chain.
            accessor.result = PhotoshopGalleryCustomColorOptionsType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class CutResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Two actions are registered, and CanHandle on each picks one by the previous result's type.
    ''' If that result is an art layer, action_artlayer_cut accepts it and action_selection_cut
    ''' rejects it; a selection result goes the other way.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_artlayer_cut(0)
        _actions.Add(action0)
        Dim action1 As New action_selection_cut(0)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Cut"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The two subject type ids are joined with a comma into one string, one id for each
            ' registered action.
            Return PhotoshopArtLayerType.Id & "," & PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' SubjectType.Id as the result type means the result is the subject itself, handed
            ' back instead of a new value.
            Return SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.cut"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "cut"
        End Get
    End Property

    ' Action: ArtLayerCut '
    Public Class action_artlayer_cut
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.prev.result.TypeId = PhotoshopArtLayerType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subj = accessor.prev.result.Obj
            ' The art layer's Cut is called only for its effect; any value it returns is dropped.
            subj.Cut()
            ' Reusing the previous result object hands the same art layer, with its original type
            ' id, to the next element, so further actions can be chained onto it.
            accessor.result = accessor.prev.result
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    ' Action: SelectionCut '
    Public Class action_selection_cut
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This check uses the selection type, so it accepts exactly the results that the
            ' art-layer action's check rejects when the previous result is a selection.
            Return accessor.prev.result.TypeId = PhotoshopSelectionType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subj = accessor.prev.result.Obj
            subj.Cut()
            ' As in the art-layer action, the previous result is passed through unchanged, so
            ' after a cut the chain still points at the same selection.
            accessor.result = accessor.prev.result
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class CyanResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_cmykcolor_cyan(0)
        _actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Cyan"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopCMYKColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' DoubleType is the result type, so the component read from the CMYK color comes back
            ' as a number and not as a color object.
            Return DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.cyan"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "cyan"
        End Get
    End Property

    ' Action: CMYKColorCyan '
    Public Class action_cmykcolor_cyan
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("cmykcolor", attributes, PhotoshopCMYKColorType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.prev.result.TypeId = PhotoshopCMYKColorType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subj = accessor.prev.result.Obj
            ' Cyan is one component read from the color object; the action only reads it.
            Dim result = subj.Cyan
            ' DoubleType.Result wraps the value directly, so any range checking on the component
            ' happens in that wrapper.
            accessor.result = DoubleType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class DateResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_gallerybanneroptions_date(0)
        _actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Date"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is gallery banner options; "Date" is this resolver's own name, and its
            ' shared id is "photoshop.date".
            Return PhotoshopGalleryBannerOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.date"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "date"
        End Get
    End Property

    ' Action: GalleryBannerOptionsDate '
    Public Class action_gallerybanneroptions_date
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerybanneroptions", attributes, PhotoshopGalleryBannerOptionsType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.prev.result.TypeId = PhotoshopGalleryBannerOptionsType.Id
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subj = accessor.prev.result.Obj
            ' Date is a Visual Basic keyword, but after a dot it is read as a member name, so this
            ' reads the banner options' Date property.
            Dim result = subj.Date
            ' The banner date is returned as a StringType result, the same wrapper used for
            ' CreationDate and Credit.
            accessor.result = StringType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
