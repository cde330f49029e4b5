' Defines ten MEF-exported element resolvers, each of which maps one named property of a Photoshop
' scripting object onto a typed script result. Every resolver fills its nested actions in
' InitializeMetadata and exposes metadata: a display Name, the subject type ids it accepts, a
' result type id, a shared Id that TypeId mirrors, and an image key. At resolve time, an action's
' CanHandle checks the result left by the previous step in accessor.prev and accepts it only when
' its TypeId equals the action's subject type. Execute then reads the property from that object,
' wraps it as a Boolean, String or Integer result, stores it on the accessor and marks it
' resolved. VectorDataResolver is the only resolver with several actions, one for each
' save-options type it covers.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes the class under the IElementResolver contract, so a
''' composition container that imports that contract can find it without a direct reference. Every
''' resolver in this file carries the same attribute.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class UseOutlinesResolver
  Inherits AbstractPhotoshopResolver

  ''' <summary>
  ''' Fills the inherited _actions list with this resolver's single action. Every action created in
  ''' this file is passed 0 as its ResolverActionAttributes.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    Dim a1 = New action_pdfsaveoptions_useoutlines(0)
    _actions.Add(a1)
  End Sub

  ''' <summary>
  ''' Name keeps the mixed casing of the object property, while Id and ImageKeys use the lowercase
  ''' form: UseOutlines becomes photoshop.useoutlines and useoutlines.
  ''' </summary>
  Public Overrides ReadOnly Property Name As String
    Get
      Return "UseOutlines"
    End Get
  End Property

  ''' <summary>
  ''' A single type id, so this resolver applies only to PDF save options. Compare
  ''' VectorDataResolver, which returns a comma-separated list of ids.
  ''' </summary>
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return cyrevan.script.photoshop.PhotoshopPDFSaveOptionsType.Id
    End Get
  End Property

  ''' <summary>
  ''' Must agree with the wrapper used in Execute, which is BooleanType.Result.
  ''' </summary>
  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return cyrevan.script.common.BooleanType.Id
    End Get
  End Property

  ''' <summary>
  ''' Shared, so other code can refer to this resolver's id without an instance. TypeId returns the
  ''' same string, so the instance value and the shared value stay identical.
  ''' </summary>
  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.useoutlines"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "useoutlines"
    End Get
  End Property

  ''' <summary>
  ''' The nested action does the actual lookup. Its constructor, CanHandle and Execute each name the
  ''' same subject type and result type, so all three must be changed together.
  ''' </summary>
  Class action_pdfsaveoptions_useoutlines
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' The first argument, pdfsaveoptions, is the lowercase form of the subject type's name. The
      ' two ids after the attributes declare the accepted input type and the produced type.
      MyBase.New("pdfsaveoptions", attributes,
                 PhotoshopPDFSaveOptionsType.Id,
                 BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' Accepts the input only when the previous step produced a PDF save options result.
      ' accessor.prev and its result are read without a null check, so a previous step must exist
      ' before this is asked. Because the test looks only at the subject type, the PDF action in
      ' VectorDataResolver also returns True for this same input.
      If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      ' Obj is used without a cast, so the UseOutlines lookup depends on the object the previous
      ' step stored. The type check in CanHandle is what makes that member expected to be present.
      Dim obj = accessor.prev.result.Obj
      Dim val = obj.UseOutlines
      ' The raw property value goes through BooleanType.Result before it is stored, so later steps
      ' see a typed result instead of the bare value. resolved is set only after result is in
      ' place.
      accessor.result = BooleanType.Result(val)
      accessor.resolved = True

      ' Returns the same object now held in accessor.result, so a caller can take the value from
      ' either the return or the accessor.
      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' Reads UsePageNumber from a PDF open options object. This is the only resolver here whose subject
''' is the open-options type rather than a save-options type.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class UsePageNumberResolver
  Inherits AbstractPhotoshopResolver

  ''' <summary>
  ''' A single action is registered, matching the single subject id returned by SubjectTypeIds.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    Dim a1 = New action_pdfopenoptions_usepagenumber(0)
    _actions.Add(a1)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "UsePageNumber"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      ' Naming PhotoshopPDFOpenOptionsType here means that a PDF save options result, which the
      ' neighbouring resolvers accept, does not satisfy this resolver.
      Return cyrevan.script.photoshop.PhotoshopPDFOpenOptionsType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return cyrevan.script.common.BooleanType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.usepagenumber"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "usepagenumber"
    End Get
  End Property

  Class action_pdfopenoptions_usepagenumber
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' pdfopenoptions follows the same lowercase-of-subject pattern, and the type ids must match
      ' those checked in CanHandle.
      MyBase.New("pdfopenoptions", attributes,
                 PhotoshopPDFOpenOptionsType.Id,
                 BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' String equality on the type id is the only gate; no other property of the previous result
      ' is inspected.
      If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      ' The value comes straight from the previous result's object, with no conversion before it
      ' reaches BooleanType.Result.
      Dim obj = accessor.prev.result.Obj
      Dim val = obj.UsePageNumber
      accessor.result = BooleanType.Result(val)
      ' Setting resolved to True tells the accessor that this element now holds a finished result.
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' Reads UseShiftKeyForToolSwitch from the preferences object. UseVideoAlphaResolver has the same
''' subject type, so both actions accept a preferences result, and they differ only in the property
''' each Execute reads.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class UseShiftKeyForToolSwitchResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim a1 = New action_preferences_useshiftkeyfortoolswitch(0)
    _actions.Add(a1)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "UseShiftKeyForToolSwitch"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      ' PhotoshopPreferencesType is the subject here and also in UseVideoAlphaResolver further
      ' down.
      Return cyrevan.script.photoshop.PhotoshopPreferencesType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return cyrevan.script.common.BooleanType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      ' The id is the lowercase Name with the photoshop. prefix, the same rule every resolver in
      ' this file follows.
      Return "photoshop.useshiftkeyfortoolswitch"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "useshiftkeyfortoolswitch"
    End Get
  End Property

  Class action_preferences_useshiftkeyfortoolswitch
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("preferences", attributes,
                 PhotoshopPreferencesType.Id,
                 BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' Returns True for any preferences result, whichever preferences property is being resolved.
      If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      Dim obj = accessor.prev.result.Obj
      ' This line is the only one that distinguishes this action's Execute from UseVideoAlpha's;
      ' the other steps are identical.
      Dim val = obj.UseShiftKeyForToolSwitch
      accessor.result = BooleanType.Result(val)
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' Reads UseShortExtension from gallery options. It shares that subject type with
''' UseUTF8EncodingResolver, which follows it.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class UseShortExtensionResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim a1 = New action_galleryoptions_useshortextension(0)
    _actions.Add(a1)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "UseShortExtension"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      ' Gallery options is the subject both here and in UseUTF8EncodingResolver.
      Return cyrevan.script.photoshop.PhotoshopGalleryOptionsType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return cyrevan.script.common.BooleanType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.useshortextension"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "useshortextension"
    End Get
  End Property

  Class action_galleryoptions_useshortextension
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' galleryoptions is the lowercase subject label, shared with the UseUTF8Encoding action.
      MyBase.New("galleryoptions", attributes,
                 PhotoshopGalleryOptionsType.Id,
                 BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' Matches on the gallery options type id alone, the same test that the UseUTF8Encoding
      ' action uses.
      If accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      Dim obj = accessor.prev.result.Obj
      Dim val = obj.UseShortExtension
      ' Wrapped as a Boolean result, in line with ResultTypeIds.
      accessor.result = BooleanType.Result(val)
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' Reads UseUTF8Encoding from gallery options and produces a Boolean result, following the same
''' pattern as UseShortExtensionResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class UseUTF8EncodingResolver
  Inherits AbstractPhotoshopResolver

  ''' <summary>
  ''' Only one action is registered, so this resolver never accepts a subject other than gallery
  ''' options.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    Dim a1 = New action_galleryoptions_useutf8encoding(0)
    _actions.Add(a1)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "UseUTF8Encoding"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return cyrevan.script.photoshop.PhotoshopGalleryOptionsType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return cyrevan.script.common.BooleanType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.useutf8encoding"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "useutf8encoding"
    End Get
  End Property

  Class action_galleryoptions_useutf8encoding
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("galleryoptions", attributes,
                 PhotoshopGalleryOptionsType.Id,
                 BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' A previous result of any other type makes this return False, so Execute is not meant to
      ' run for it.
      If accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      Dim obj = accessor.prev.result.Obj
      ' As in the other actions, obj is not checked for Nothing before the property is read.
      Dim val = obj.UseUTF8Encoding
      accessor.result = BooleanType.Result(val)
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' Reads UseVideoAlpha from the preferences object, the second resolver here that takes preferences
''' as its subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class UseVideoAlphaResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim a1 = New action_preferences_usevideoalpha(0)
    _actions.Add(a1)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "UseVideoAlpha"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      ' Same subject id as UseShiftKeyForToolSwitchResolver, so a preferences result satisfies
      ' both.
      Return cyrevan.script.photoshop.PhotoshopPreferencesType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return cyrevan.script.common.BooleanType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.usevideoalpha"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "usevideoalpha"
    End Get
  End Property

  Class action_preferences_usevideoalpha
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' The preferences label and ids match those of the UseShiftKeyForToolSwitch action. Only the
      ' Execute body and the owning resolver differ.
      MyBase.New("preferences", attributes,
                 PhotoshopPreferencesType.Id,
                 BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' Gate on the preferences type id. Renaming PhotoshopPreferencesType would require changing
      ' this line, the constructor and SubjectTypeIds together.
      If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      Dim obj = accessor.prev.result.Obj
      Dim val = obj.UseVideoAlpha
      ' BooleanType.Result turns the property value into the Boolean script result that
      ' ResultTypeIds promises.
      accessor.result = BooleanType.Result(val)
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' Reads VectorData from any of four save-options types. Each type has its own action, because each
''' CanHandle compares against exactly one type id.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class VectorDataResolver
  Inherits AbstractPhotoshopResolver

  ''' <summary>
  ''' Adds one action per subject type. As long as the four type ids differ, at most one of these
  ''' actions accepts a given previous result, so the order of the Add calls does not decide which
  ''' action runs.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    Dim a1 = New action_dcs1_saveoptions_vectordata(0)
    _actions.Add(a1)
    Dim a2 = New action_dcs2_saveoptions_vectordata(0)
    _actions.Add(a2)
    Dim a15 = New action_epssaveoptions_vectordata(0)
    _actions.Add(a15)
    Dim a16 = New action_pdfsaveoptions_vectordata(0)
    _actions.Add(a16)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "VectorData"
    End Get
  End Property

  ''' <summary>
  ''' Joins four ids with commas into one string, in the form dcs1id,dcs2id,epsid,pdfid. The actions
  ''' registered in InitializeMetadata must cover the same four types.
  ''' </summary>
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return cyrevan.script.photoshop.PhotoshopDCS1_SaveOptionsType.Id+","+
             cyrevan.script.photoshop.PhotoshopDCS2_SaveOptionsType.Id+","+
             cyrevan.script.photoshop.PhotoshopEPSSaveOptionsType.Id+","+
             cyrevan.script.photoshop.PhotoshopPDFSaveOptionsType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return cyrevan.script.common.BooleanType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.vectordata"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  ''' <summary>
  ''' One image key serves all four subject types.
  ''' </summary>
  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "vectordata"
    End Get
  End Property

  ''' <summary>
  ''' Action for the DCS 1 save-options subject. Apart from the type id, the four nested actions
  ''' have identical bodies.
  ''' </summary>
  Class action_dcs1_saveoptions_vectordata
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("dcs1_saveoptions", attributes,
                 PhotoshopDCS1_SaveOptionsType.Id,
                 BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' Only a DCS1 save-options result passes. The other three types are left to their own
      ' actions.
      If accessor.prev.result.TypeId = PhotoshopDCS1_SaveOptionsType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      ' Each of the four Execute bodies reads the same VectorData member, whichever of the four
      ' types the object is.
      Dim obj = accessor.prev.result.Obj
      Dim val = obj.VectorData
      accessor.result = BooleanType.Result(val)
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

  Class action_dcs2_saveoptions_vectordata
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' dcs2_saveoptions keeps the underscore found in the subject type's name, in the same way as
      ' dcs1_saveoptions above.
      MyBase.New("dcs2_saveoptions", attributes,
                 PhotoshopDCS2_SaveOptionsType.Id,
                 BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' Compares against the DCS2 type id, so a DCS1 result handled by the previous action does
      ' not also match here.
      If accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      Dim obj = accessor.prev.result.Obj
      Dim val = obj.VectorData
      accessor.result = BooleanType.Result(val)
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

  ''' <summary>
  ''' EPS save-options variant of the same VectorData lookup.
  ''' </summary>
  Class action_epssaveoptions_vectordata
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("epssaveoptions", attributes,
                 PhotoshopEPSSaveOptionsType.Id,
                 BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' Passes only for an EPS save options result.
      If accessor.prev.result.TypeId = PhotoshopEPSSaveOptionsType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      Dim obj = accessor.prev.result.Obj
      Dim val = obj.VectorData
      accessor.result = BooleanType.Result(val)
      ' Marks the element resolved once the Boolean result has been stored.
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

  ''' <summary>
  ''' PDF save-options variant. This input is also accepted by UseOutlinesResolver's action, because
  ''' both check the same type id.
  ''' </summary>
  Class action_pdfsaveoptions_vectordata
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("pdfsaveoptions", attributes,
                 PhotoshopPDFSaveOptionsType.Id,
                 BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' The same test as the UseOutlines action, so the resolver in use, rather than this check,
      ' determines which property is returned.
      If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      Dim obj = accessor.prev.result.Obj
      Dim val = obj.VectorData
      ' The Boolean wrapper matches BooleanType.Id given to the constructor and to ResultTypeIds.
      accessor.result = BooleanType.Result(val)
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' Reads Version from the application object and returns it as a String result. It is the only
''' resolver here that does not produce a Boolean or an Integer.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class VersionResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim a1 = New action_application_version(0)
    _actions.Add(a1)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "Version"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return cyrevan.script.photoshop.PhotoshopApplicationType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      ' StringType here, instead of the BooleanType used above, must match StringType.Result in
      ' Execute.
      Return cyrevan.script.common.StringType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.version"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "version"
    End Get
  End Property

  Class action_application_version
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' The application label, PhotoshopApplicationType and StringType must stay consistent with
      ' CanHandle and Execute.
      MyBase.New("application", attributes,
                 PhotoshopApplicationType.Id,
                 StringType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' Accepts only an application result, so Version is not read from documents or options
      ' objects.
      If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      Dim obj = accessor.prev.result.Obj
      Dim val = obj.Version
      ' The value goes to StringType.Result with no formatting of its own, so whatever the
      ' application property returns is passed on as is.
      accessor.result = StringType.Result(val)
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' Reads Vertical from contact-sheet options as an Integer result, despite its name suggesting an
''' orientation flag.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class VerticalResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim a1 = New action_contactsheetoptions_vertical(0)
    _actions.Add(a1)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "Vertical"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return cyrevan.script.photoshop.PhotoshopContactSheetOptionsType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      ' IntegerType, not BooleanType: Execute wraps the value with IntegerType.Result, and the two
      ' must stay in step.
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.vertical"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "vertical"
    End Get
  End Property

  Class action_contactsheetoptions_vertical
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' contactsheetoptions follows the lowercase-subject pattern. The result id given here is
      ' IntegerType.Id.
      MyBase.New("contactsheetoptions", attributes,
                 PhotoshopContactSheetOptionsType.Id,
                  IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' Passes only for a contact sheet options result.
      If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      Dim obj = accessor.prev.result.Obj
      Dim val = obj.Vertical
      ' IntegerType.Result receives the raw property value. How a non-integer value would be
      ' handled is left to that wrapper.
      accessor.result = IntegerType.Result(val)
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' Reads VerticalScale from a text item as an Integer result. It is the only resolver in this file
''' whose subject is a text item.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class VerticalScaleResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim a1 = New action_textitem_verticalscale(0)
    _actions.Add(a1)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "VerticalScale"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      ' A text item is the subject, so this resolver does not match a document, layer or options
      ' object.
      Return cyrevan.script.photoshop.PhotoshopTextItemType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.verticalscale"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "verticalscale"
    End Get
  End Property

  Class action_textitem_verticalscale
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' textitem, PhotoshopTextItemType and IntegerType must agree with the checks in CanHandle
      ' and Execute.
      MyBase.New("textitem", attributes,
                 PhotoshopTextItemType.Id,
                 IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver,
                                        scope As Scope,
                                        context As ElementContext,
                                        accessor As ElementAccessor) As Boolean

      ' The text item type id is the only condition. An accessor whose previous result is of
      ' another type makes this return False.
      If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver,
                                      scope As Scope,
                                      context As ElementContext,
                                      accessor As ElementAccessor) As Object

      Dim obj = accessor.prev.result.Obj
      Dim val = obj.VerticalScale
      ' As with Vertical, the value is wrapped by IntegerType.Result. Execute performs no scaling
      ' or range check of its own.
      accessor.result = IntegerType.Result(val)
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class

End Class
