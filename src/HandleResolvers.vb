' Exposes single members of scripted Photoshop objects (save and conversion options, preferences,
' text items, the application, documents, layers and channels) as element resolvers that MEF
' discovers through the IElementResolver export. Each resolver fills _actions in
' InitializeMetadata with one nested action per accepted subject type, and reports its name,
' comma-joined subject type ids, result type id, id and image key through read-only properties.
' Control reaches an action through CanHandle, which checks the type id of the previous step's
' result, and then Execute. Execute reads or invokes the member on that previous result's object,
' stores the wrapped value in accessor.result and sets accessor.resolved. Values therefore move
' from accessor.prev.result to accessor.result, and each resolver's subject and result ids must
' match the ids its actions pass to their base constructor.
Imports cyrevan.script
Imports cyrevan.script.common
Imports System.ComponentModel.Composition
Imports System.ComponentModel

'@photoshop/gifsaveoptions[*]
'@photoshop/indexedconversionoptions[*]
'@photoshop/jpegsaveoptions[*]
<Export(GetType(IElementResolver))> _
Public Class MatteResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A public parameterless constructor lets the MEF composition container create the exported
    ''' part without an importing constructor; all setup happens later in InitializeMetadata.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Registers one action per subject type listed in SubjectTypeIds, so a new subject type needs
    ''' both a new nested action here and its id appended there. Each action tests a different type
    ''' id in CanHandle, so at most one of the three matches a given previous result.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Every action in this document is built with the value 0 as its ResolverActionAttributes,
        ' and none of them reads the attributes itself.
        Dim gifsaveoptions_m As New action_gifsaveoptions_matte(0)
        _actions.Add(gifsaveoptions_m)
        Dim indexedconversionoptions_m As New action_indexedconversionoptions_matte(0)
        _actions.Add(indexedconversionoptions_m)
        Dim jpegsaveoptions_m As New action_jpegsaveoptions_matte(0)
        _actions.Add(jpegsaveoptions_m)
    End Sub
    ''' <summary>
    ''' The returned name has the same spelling as the member that each action reads from the object
    ''' in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Matte"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Ids are joined with bare commas and no spaces, giving three entries here, one for
            ' each action added in InitializeMetadata; the order follows the order the actions are
            ' registered.
            Return PhotoshopGIFSaveOptionsType.Id & "," & PhotoshopIndexedConversionOptionsType.Id & "," & PhotoshopJPEGSaveOptionsType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' A single id is enough because all three actions wrap their value with
            ' PhotoshopPsMatteTypeType, whatever options object it came from.
            Return PhotoshopPsMatteTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' Shared so the resolver's id can be read without an instance; TypeId returns this same
    ''' string, which keeps the two from drifting apart.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.matte"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' A lowercase key built from the resolver name, following the same pattern as the Id string
    ''' without its prefix.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "matte"
        End Get
    End Property

    ''' <summary>
    ''' Handles the matte member when the previous step produced GIF save options.
    ''' </summary>
    Public Class action_gifsaveoptions_matte
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base receives a label, the attributes, and the subject and result type ids;
            ' these ids are the same ones CanHandle tests and Execute wraps with, so changing one
            ' means changing all three places.
            MyBase.New("gifsaveoptions", attributes, PhotoshopGIFSaveOptionsType.Id, PhotoshopPsMatteTypeType.Id)
        End Sub
        ''' <summary>
        ''' Decides only from the previous result's type id and ignores resolver, scope and context.
        ''' For example, a previous result with PhotoshopJPEGSaveOptionsType.Id makes this action
        ''' and the indexed conversion action return False and only the JPEG action return True. It
        ''' expects accessor.prev and its result to be set, since both are dereferenced without a
        ''' check.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGIFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Declaring tmp As Object makes the member access below late bound, so the member is
            ' looked up by name at run time; an object without it raises MissingMemberException
            ' instead of failing at compile time.
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ret = tmp.Matte
            ' Wraps the raw value in the declared result type and stores it on the accessor, where
            ' a following step reads it back as its prev.result.
            accessor.result = PhotoshopPsMatteTypeType.Result(ret)
            ' Set only after the result is stored, so a resolved accessor always carries the
            ' wrapped value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' Same read as the GIF action, but accepted only when the previous result is indexed
    ''' conversion options.
    ''' </summary>
    Public Class action_indexedconversionoptions_matte
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("indexedconversionoptions", attributes, PhotoshopIndexedConversionOptionsType.Id, PhotoshopPsMatteTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopIndexedConversionOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Execute runs only after CanHandle confirmed the indexed conversion type id, so the
        ''' late-bound read below targets that object.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' Late-bound read of the matte member; the type the options object returns is wrapped
            ' by PhotoshopPsMatteTypeType unchanged.
            ret = tmp.Matte
            accessor.result = PhotoshopPsMatteTypeType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' Same read again, accepted only when the previous result is JPEG save options.
    ''' </summary>
    Public Class action_jpegsaveoptions_matte
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("jpegsaveoptions", attributes, PhotoshopJPEGSaveOptionsType.Id, PhotoshopPsMatteTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopJPEGSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' The value is passed on as Object; any conversion is left to
            ' PhotoshopPsMatteTypeType.Result.
            ret = tmp.Matte
            accessor.result = PhotoshopPsMatteTypeType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

'@photoshop/preferences[*]
<Export(GetType(IElementResolver))> _
Public Class MaximizeCompatibilityResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Parameterless so the MEF container can build the exported resolver.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' A single action, because preferences is the only subject type listed for this resolver.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim preferences_m As New action_preferences_maximizecompatibility(0)
        _actions.Add(preferences_m)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MaximizeCompatibility"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is wrapped as a query state value instead of a plain boolean or integer.
            Return PhotoshopPsQueryStateTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.maximizecompatibility"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "maximizecompatibility"
        End Get
    End Property

    Public Class action_preferences_maximizecompatibility
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject id here must match both SubjectTypeIds and the test in CanHandle; the
            ' result id must match the wrapper used in Execute.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsQueryStateTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Reads the member from the preferences object and wraps it with
        ''' PhotoshopPsQueryStateTypeType.Result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' Late bound: the member is resolved on the preferences object at run time by this
            ' exact name.
            ret = tmp.MaximizeCompatibility
            accessor.result = PhotoshopPsQueryStateTypeType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

'@photoshop/textItem[*]
<Export(GetType(IElementResolver))> _
Public Class MaximumGlyphScalingResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Parameterless constructor required for MEF creation; setup is deferred to
    ''' InitializeMetadata.
    ''' </summary>
    Public Sub New()
    End Sub
    Protected Overrides Sub InitializeMetadata()
        ' One action, for text items only.
        Dim textitem_m As New action_textitem_maximumglyphscaling(0)
        _actions.Add(textitem_m)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MaximumGlyphScaling"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Uses the shared DoubleType from cyrevan.script.common, fully qualified here, rather
            ' than a Photoshop-specific type.
            Return cyrevan.script.common.DoubleType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.maximumglyphscaling"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "maximumglyphscaling"
        End Get
    End Property

    Public Class action_textitem_maximumglyphscaling
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The label "textitem" is shared by the three text item resolvers; they differ only in
            ' the member read and their ids.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, cyrevan.script.common.DoubleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' The late-bound value arrives as Object and DoubleType.Result decides how it is
            ' represented as a double.
            ret = tmp.MaximumGlyphScaling
            accessor.result = cyrevan.script.common.DoubleType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

'@photoshop/textItem[*]
<Export(GetType(IElementResolver))> _
Public Class MaximumLetterScalingResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub
    Protected Overrides Sub InitializeMetadata()
        ' One action, again only for text items.
        Dim textitem_m As New action_textitem_maximumletterscaling(0)
        _actions.Add(textitem_m)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MaximumLetterScaling"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Same double result type as the glyph and word scaling resolvers.
            Return cyrevan.script.common.DoubleType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.maximumletterscaling"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "maximumletterscaling"
        End Get
    End Property

    Public Class action_textitem_maximumletterscaling
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, cyrevan.script.common.DoubleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type id decides; a text item arriving under a different type id is not
            ' handled here.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' Late-bound read of letter scaling from the text item object.
            ret = tmp.MaximumLetterScaling
            accessor.result = cyrevan.script.common.DoubleType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

'@photoshop/textItem[*]
<Export(GetType(IElementResolver))> _
Public Class MaximumWordScalingResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub
    Protected Overrides Sub InitializeMetadata()
        ' One action for text items, built with attribute value 0 like every other action here.
        Dim textitem_m As New action_textitem_maximumwordscaling(0)
        _actions.Add(textitem_m)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MaximumWordScaling"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Double result, so DoubleType's id and wrapper are used in both the constructor and
            ' Execute.
            Return cyrevan.script.common.DoubleType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.maximumwordscaling"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "maximumwordscaling"
        End Get
    End Property

    Public Class action_textitem_maximumwordscaling
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, cyrevan.script.common.DoubleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' Late-bound read of word scaling; if the object lacks the member the call throws at
            ' run time rather than resolving to a default.
            ret = tmp.MaximumWordScaling
            accessor.result = cyrevan.script.common.DoubleType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

'@photoshop/preferences[*]
<Export(GetType(IElementResolver))> _
Public Class MaxRAMuseResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub
    Protected Overrides Sub InitializeMetadata()
        ' One action, because preferences is the only subject type.
        Dim preferences_m As New action_preferences_maxramuse(0)
        _actions.Add(preferences_m)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MaxRAMuse"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Result is the shared IntegerType, unlike the query state result of the other
            ' preferences resolver.
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.maxramuse"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "maxramuse"
        End Get
    End Property

    Public Class action_preferences_maxramuse
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' The member name keeps the mixed casing MaxRAMuse; late binding in Visual Basic
            ' matches names without regard to case.
            ret = tmp.MaxRAMuse
            ' IntegerType.Result receives the raw Object, so any conversion to an integer happens
            ' in that wrapper.
            accessor.result = cyrevan.script.common.IntegerType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

'@photoshop/application[*]
<Export(GetType(IElementResolver))> _
Public Class MeasurementLogResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub
    Protected Overrides Sub InitializeMetadata()
        ' One action, accepting only the application object.
        Dim application_m As New action_application_measurementlog(0)
        _actions.Add(application_m)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MeasurementLog"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is a measurement log object, which a later step can use as the subject of
            ' its own resolver.
            Return PhotoshopMeasurementLogType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.measurementlog"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "measurementlog"
        End Get
    End Property

    Public Class action_application_measurementlog
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopMeasurementLogType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' Late-bound read of the measurement log from the application object.
            ret = tmp.MeasurementLog
            accessor.result = PhotoshopMeasurementLogType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

'@photoshop/document[*]
<Export(GetType(IElementResolver))> _
Public Class MeasurementScaleResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub
    Protected Overrides Sub InitializeMetadata()
        ' One action, accepting only documents.
        Dim document_m As New action_document_measurementscale(0)
        _actions.Add(document_m)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MeasurementScale"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is a measurement scale object rather than a number, so later steps can
            ' resolve its members.
            Return PhotoshopMeasurementScaleType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.measurementscale"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "measurementscale"
        End Get
    End Property

    Public Class action_document_measurementscale
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopMeasurementScaleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' Late-bound read of the document's measurement scale.
            ret = tmp.MeasurementScale
            accessor.result = PhotoshopMeasurementScaleType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

'@photoshop/artlayer[*]
'@photoshop/channel[*]
'@photoshop/layerset[*]
<Export(GetType(IElementResolver))> _
Public Class MergeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Three actions with different outcomes: art layers and layer sets produce an art layer
    ''' result, while the channel action produces an empty result.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim artlayer_m As New action_artlayer_merge(0)
        _actions.Add(artlayer_m)
        Dim channel_m As New action_channel_merge(0)
        _actions.Add(channel_m)
        Dim layerset_m As New action_layerset_merge(0)
        _actions.Add(layerset_m)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Merge"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Three subject ids, one per action, joined with bare commas in registration order.
            Return PhotoshopArtLayerType.Id & "," & PhotoshopChannelType.Id & "," & PhotoshopLayerSetType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Only the art layer id is listed here, while the channel action passes EmptyType.Id
            ' as its own result id to its base constructor.
            Return PhotoshopArtLayerType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.merge"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "merge"
        End Get
    End Property

    Public Class action_artlayer_merge
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids are both the art layer type, so merging an art layer yields a
            ' value of the same type it received.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, PhotoshopArtLayerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' Without parentheses, late binding still calls the member named Merge with no
            ' arguments, and its return value becomes the new art layer result.
            ret = tmp.Merge
            accessor.result = PhotoshopArtLayerType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_channel_merge
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Declares EmptyType.Id as its result because Execute yields no value from the
            ' channel.
            MyBase.New("channel", attributes, PhotoshopChannelType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopChannelType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            ' Called only for its effect on the channel; any value it returns is discarded.
            tmp.Merge()
            ' The parameterless Result call produces the empty value, so the accessor holds an
            ' EmptyType result instead of the channel object.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_layerset_merge
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' A layer set is the subject but the result is an art layer, so the returned value is
            ' wrapped as an art layer.
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, PhotoshopArtLayerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            Dim ret As Object
            ' Keeps what the late-bound Merge call returns and wraps it as an art layer.
            ret = tmp.Merge
            accessor.result = PhotoshopArtLayerType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

'@photoshop/document[*]
<Export(GetType(IElementResolver))> _
Public Class MergeVisibleLayersResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub
    Protected Overrides Sub InitializeMetadata()
        Dim document_m As New action_document_mergevisiblelayers(0)
        _actions.Add(document_m)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MergeVisibleLayers"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The declared result id is the shared SubjectType id, although Execute passes the
            ' previous result on as it is.
            Return cyrevan.script.common.SubjectType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.mergevisiblelayers"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "mergevisiblelayers"
        End Get
    End Property

    Public Class action_document_mergevisiblelayers
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Passes SubjectType.Id as the result id, the same value ResultTypeIds returns.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, cyrevan.script.common.SubjectType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tmp As Object = accessor.prev.result.Obj
            ' Called only for its effect on the document; nothing it returns is kept.
            tmp.MergeVisibleLayers()
            ' The previous result object itself is reused, so its TypeId stays
            ' PhotoshopDocumentType.Id, the value CanHandle required, and a following step
            ' operates on the same document.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
