' Provides the "Parent" step for Photoshop element chains. Given the result of the previous step,
' it returns that object's Parent, wrapped as a generic object result. ParentResolver is exported
' through MEF as an IElementResolver. When its metadata is initialised, it registers one nested
' action for each supported Photoshop type. An action takes a step in CanHandle only when the
' previous result's TypeId equals the action's own subject type Id. Its Execute then reads Parent
' by late binding, stores the wrapped value on the accessor and marks it resolved, so the
' accessor's previous result must already be set.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

''' <summary>
''' The MEF Export attribute publishes this class under the IElementResolver contract, so a
''' composition container that gathers resolvers finds it by that interface rather than by its
''' concrete type.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ParentResolver
  Inherits AbstractPhotoshopResolver

  ''' <summary>
  ''' Fills the inherited _actions list with 34 actions, one per Photoshop type, in the same order
  ''' as the Ids joined in SubjectTypeIds. Each action is built with Nothing for its attributes. To
  ''' support another type, add an action here and its Id to SubjectTypeIds together, so the two
  ''' lists stay in step.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    
    ' Singular types and their collection types each get their own action, for example artlayer
    ' followed by artlayers, because every action compares against exactly one type Id.
    _actions.Add(New action_artlayer_parent(Nothing))
    
    _actions.Add(New action_artlayers_parent(Nothing))
    
    _actions.Add(New action_channel_parent(Nothing))
    
    _actions.Add(New action_channels_parent(Nothing))
    
    _actions.Add(New action_colorsampler_parent(Nothing))
    
    _actions.Add(New action_colorsamplers_parent(Nothing))
    
    _actions.Add(New action_countitem_parent(Nothing))
    
    _actions.Add(New action_countitems_parent(Nothing))
    
    _actions.Add(New action_document_parent(Nothing))
    
    _actions.Add(New action_documentinfo_parent(Nothing))
    
    _actions.Add(New action_documents_parent(Nothing))
    
    _actions.Add(New action_historystate_parent(Nothing))
    
    _actions.Add(New action_historystates_parent(Nothing))
    
    _actions.Add(New action_layercomp_parent(Nothing))
    
    _actions.Add(New action_layercomps_parent(Nothing))
    
    _actions.Add(New action_layers_parent(Nothing))
    
    _actions.Add(New action_layerset_parent(Nothing))
    
    _actions.Add(New action_layersets_parent(Nothing))
    
    _actions.Add(New action_measurementlog_parent(Nothing))
    
    _actions.Add(New action_measurementscale_parent(Nothing))
    
    _actions.Add(New action_notifier_parent(Nothing))
    
    _actions.Add(New action_notifiers_parent(Nothing))
    
    _actions.Add(New action_pathitem_parent(Nothing))
    
    _actions.Add(New action_pathitems_parent(Nothing))
    
    _actions.Add(New action_pathpoint_parent(Nothing))
    
    _actions.Add(New action_pathpoints_parent(Nothing))
    
    _actions.Add(New action_preferences_parent(Nothing))
    
    _actions.Add(New action_selection_parent(Nothing))
    
    _actions.Add(New action_subpathitem_parent(Nothing))
    
    _actions.Add(New action_subpathitems_parent(Nothing))
    
    _actions.Add(New action_textfont_parent(Nothing))
    
    _actions.Add(New action_textfonts_parent(Nothing))
    
    _actions.Add(New action_textitem_parent(Nothing))
    
    _actions.Add(New action_xmpmetadata_parent(Nothing))
    
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "Parent"
    End Get
  End Property

  ''' <summary>
  ''' Joins the 34 subject type Ids with commas and no spaces, one Id per action registered in
  ''' InitializeMetadata and in the same order. The string is rebuilt by concatenation on every read
  ''' rather than cached.
  ''' </summary>
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopArtLayerType.Id & "," & PhotoshopArtLayersType.Id & "," & PhotoshopChannelType.Id & "," & PhotoshopChannelsType.Id & "," & PhotoshopColorSamplerType.Id & "," & PhotoshopColorSamplersType.Id & "," & PhotoshopCountItemType.Id & "," & PhotoshopCountItemsType.Id & "," & PhotoshopDocumentType.Id & "," & PhotoshopDocumentInfoType.Id & "," & PhotoshopDocumentsType.Id & "," & PhotoshopHistoryStateType.Id & "," & PhotoshopHistoryStatesType.Id & "," & PhotoshopLayerCompType.Id & "," & PhotoshopLayerCompsType.Id & "," & PhotoshopLayersType.Id & "," & PhotoshopLayerSetType.Id & "," & PhotoshopLayerSetsType.Id & "," & PhotoshopMeasurementLogType.Id & "," & PhotoshopMeasurementScaleType.Id & "," & PhotoshopNotifierType.Id & "," & PhotoshopNotifiersType.Id & "," & PhotoshopPathItemType.Id & "," & PhotoshopPathItemsType.Id & "," & PhotoshopPathPointType.Id & "," & PhotoshopPathPointsType.Id & "," & PhotoshopPreferencesType.Id & "," & PhotoshopSelectionType.Id & "," & PhotoshopSubPathItemType.Id & "," & PhotoshopSubPathItemsType.Id & "," & PhotoshopTextFontType.Id & "," & PhotoshopTextFontsType.Id & "," & PhotoshopTextItemType.Id & "," & PhotoshopXMPMetadataType.Id
    End Get
  End Property

  ''' <summary>
  ''' All 34 actions declare ObjectType.Id as their result type and wrap their output with
  ''' ObjectType.Result. The resolver therefore advertises that single result type, whatever
  ''' concrete object Parent returns at run time.
  ''' </summary>
  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return ObjectType.Id
    End Get
  End Property

  ''' <summary>
  ''' Shared identifier that can be read without an instance. TypeId returns this same value, so the
  ''' shared and instance paths always agree.
  ''' </summary>
  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.parent"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return ParentResolver.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "parent"
    End Get
  End Property


  ''' <summary>
  ''' Handles the Parent step when the previous step produced an art layer. Every nested action
  ''' below repeats this shape and differs only in its key string and subject type Id.
  ''' </summary>
  Public Class action_artlayer_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' Hands the base action the key "artlayer", the attributes, the subject type Id and
      ' ObjectType.Id as the result type. The subject Id is the one CanHandle tests, and the
      ' result Id matches the resolver's ResultTypeIds.
      MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Only the previous accessor's result TypeId decides the match; the resolver, scope and
      ' context arguments are not consulted. accessor.prev and its result must be non-null, or the
      ' member access throws before any comparison is made.
      If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
        Return True
      End If
      ' Any other TypeId, including those of the collection and the other Photoshop types, falls
      ' through to False.
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Obj holds the raw object behind the previous typed result. It is declared as Object, so
      ' the Parent read on the next line is late-bound.
      Dim prevObject As Object = accessor.prev.result.Obj
      ' Parent is found by name at run time through Visual Basic late binding, which needs Option
      ' Strict Off. If the object has no Parent member, a MissingMemberException is raised. If Obj
      ' is Nothing, the call fails with a null reference error.
      Dim element As Object = prevObject.Parent
      
      ' Wrapping with ObjectType.Result gives the value the generic object type Id. Later steps
      ' therefore see it as an untyped object rather than as a specific Photoshop type, even when
      ' it is a document or layer set.
      accessor.result = ObjectType.Result(element)
      ' The resolved flag is set only after result is stored, so the accessor is never marked
      ' resolved without a value. The same result object is then returned to the caller as well.
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_artlayer_parent

  ''' <summary>
  ''' Collection counterpart of the art layer action. Parent is read from the art layers collection
  ''' object itself, not from any layer inside it.
  ''' </summary>
  Public Class action_artlayers_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("artlayers", attributes, PhotoshopArtLayersType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Example: if the previous result's TypeId is PhotoshopArtLayersType.Id, this returns True.
      ' For the same accessor, action_artlayer_parent compares that TypeId against
      ' PhotoshopArtLayerType.Id instead.
      If (accessor.prev.result.TypeId = PhotoshopArtLayersType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      ' No check is made on the value Parent returns before it is wrapped, so whatever the
      ' collection reports is passed on unchanged.
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_artlayers_parent

  ''' <summary>
  ''' Serves the Parent step for a single channel result. Like every action here, it ignores the
  ''' resolver, scope and context arguments.
  ''' </summary>
  Public Class action_channel_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' The key "channel" and PhotoshopChannelType.Id given to the base are the same pairing
      ' CanHandle tests, so the stored metadata and the run-time check describe one type.
      MyBase.New("channel", attributes, PhotoshopChannelType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopChannelType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_channel_parent

  ''' <summary>
  ''' Handles the channels collection. A result typed as a single channel does not match here; only
  ''' the channels collection Id does.
  ''' </summary>
  Public Class action_channels_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("channels", attributes, PhotoshopChannelsType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopChannelsType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      ' Because prevObject is typed Object, the Parent member is looked up by name on every call
      ' rather than bound when the code is compiled.
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_channels_parent

  ''' <summary>
  ''' Parent step for one color sampler result.
  ''' </summary>
  Public Class action_colorsampler_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("colorsampler", attributes, PhotoshopColorSamplerType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Example: a step that produced a color sampler result with TypeId equal to
      ' PhotoshopColorSamplerType.Id gets True here. A color samplers collection result fails this
      ' test and is checked by the next class instead.
      If (accessor.prev.result.TypeId = PhotoshopColorSamplerType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_colorsampler_parent

  ''' <summary>
  ''' Parent step for the color samplers collection object.
  ''' </summary>
  Public Class action_colorsamplers_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("colorsamplers", attributes, PhotoshopColorSamplersType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopColorSamplersType.Id) Then
        Return True
      End If
      Return false
    End Function

    ''' <summary>
    ''' Execute repeats no type check and relies on CanHandle having returned True for this
    ''' accessor. Called directly on another kind of result, it simply reads that object's Parent.
    ''' </summary>
    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_colorsamplers_parent

  ''' <summary>
  ''' Parent step for a single count item.
  ''' </summary>
  Public Class action_countitem_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' attributes is forwarded to the base untouched. InitializeMetadata passes Nothing, but code
      ' that builds this action directly may supply real attributes.
      MyBase.New("countitem", attributes, PhotoshopCountItemType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopCountItemType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_countitem_parent

  ''' <summary>
  ''' Parent step for the count items collection.
  ''' </summary>
  Public Class action_countitems_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("countitems", attributes, PhotoshopCountItemsType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopCountItemsType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      ' element is the only value this method computes. Every later line just records it on the
      ' accessor and returns it.
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_countitems_parent

  ''' <summary>
  ''' Parent step for a document result. The returned value is whatever the document object's Parent
  ''' property yields at run time.
  ''' </summary>
  Public Class action_document_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("document", attributes, PhotoshopDocumentType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Example: for a previous result typed as a document, TypeId equals PhotoshopDocumentType.Id
      ' and this returns True. The documentinfo and documents actions each compare the same TypeId
      ' against their own Id.
      If (accessor.prev.result.TypeId = PhotoshopDocumentType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_document_parent

  ''' <summary>
  ''' Parent step for a document info result. The subject here is the info object, not the document
  ''' it belongs to.
  ''' </summary>
  Public Class action_documentinfo_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Only PhotoshopDocumentInfoType.Id matches. A plain document result goes to
      ' action_document_parent even though the key strings share a prefix, because the comparison
      ' is on full type Ids, not on keys.
      If (accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_documentinfo_parent

  ''' <summary>
  ''' Parent step for the documents collection.
  ''' </summary>
  Public Class action_documents_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("documents", attributes, PhotoshopDocumentsType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopDocumentsType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      ' The wrapped result replaces any earlier value in accessor.result. The previous step's
      ' result stays reachable through accessor.prev.
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_documents_parent

  ''' <summary>
  ''' Parent step for a single history state.
  ''' </summary>
  Public Class action_historystate_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' The base receives "historystate" as the key. The plural key "historystates" belongs to the
      ' next class, so each key names one action.
      MyBase.New("historystate", attributes, PhotoshopHistoryStateType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopHistoryStateType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_historystate_parent

  ''' <summary>
  ''' Parent step for the history states collection.
  ''' </summary>
  Public Class action_historystates_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("historystates", attributes, PhotoshopHistoryStatesType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' The comparison runs on every call and keeps no state between calls, so the same action
      ' instance can answer for any number of accessors.
      If (accessor.prev.result.TypeId = PhotoshopHistoryStatesType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_historystates_parent

  ''' <summary>
  ''' Parent step for one layer comp.
  ''' </summary>
  Public Class action_layercomp_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopLayerCompType.Id) Then
        Return True
      End If
      Return false
    End Function

    ''' <summary>
    ''' This and every other Execute here write to the accessor they are given, so the accessor
    ''' passed in must be the one whose prev holds the layer comp.
    ''' </summary>
    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_layercomp_parent

  ''' <summary>
  ''' Parent step for the layer comps collection.
  ''' </summary>
  Public Class action_layercomps_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("layercomps", attributes, PhotoshopLayerCompsType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Example: a layer comps collection result matches here, while a single layer comp from it
      ' would match action_layercomp_parent instead.
      If (accessor.prev.result.TypeId = PhotoshopLayerCompsType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_layercomps_parent

  ''' <summary>
  ''' Parent step for the layers collection. It is the only layer-related action keyed on a plain
  ''' "layers" collection rather than art layers or layer sets.
  ''' </summary>
  Public Class action_layers_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("layers", attributes, PhotoshopLayersType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopLayersType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      ' Parent is read from the layers collection object; nothing is indexed or enumerated inside
      ' it.
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_layers_parent

  ''' <summary>
  ''' Parent step for a single layer set. Its Parent is read the same late-bound way as for art
  ''' layers.
  ''' </summary>
  Public Class action_layerset_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Matches PhotoshopLayerSetType.Id only, so a layer set and the layer sets collection are
      ' told apart purely by their type Ids.
      If (accessor.prev.result.TypeId = PhotoshopLayerSetType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_layerset_parent

  ''' <summary>
  ''' Parent step for the layer sets collection.
  ''' </summary>
  Public Class action_layersets_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("layersets", attributes, PhotoshopLayerSetsType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopLayerSetsType.Id) Then
        Return True
      End If
      Return false
    End Function

    ''' <summary>
    ''' The three statements after the Parent read (store, flag, return) must stay in this order so
    ''' the flag never precedes the value.
    ''' </summary>
    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_layersets_parent

  ''' <summary>
  ''' Parent step for the measurement log object.
  ''' </summary>
  Public Class action_measurementlog_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' Key and subject Id match each other, as in every action here. Keep them paired when
      ' copying this class for a new type.
      MyBase.New("measurementlog", attributes, PhotoshopMeasurementLogType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopMeasurementLogType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_measurementlog_parent

  ''' <summary>
  ''' Parent step for the measurement scale object.
  ''' </summary>
  Public Class action_measurementscale_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("measurementscale", attributes, PhotoshopMeasurementScaleType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopMeasurementScaleType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      ' The late-bound read lets one line of code serve every Photoshop type without a typed
      ' reference to each one's Parent property.
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_measurementscale_parent

  ''' <summary>
  ''' Parent step for a single notifier.
  ''' </summary>
  Public Class action_notifier_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("notifier", attributes, PhotoshopNotifierType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Only an exact TypeId match returns True. No subtype or collection relationship between
      ' notifier and notifiers is considered.
      If (accessor.prev.result.TypeId = PhotoshopNotifierType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_notifier_parent

  ''' <summary>
  ''' Parent step for the notifiers collection.
  ''' </summary>
  Public Class action_notifiers_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("notifiers", attributes, PhotoshopNotifiersType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopNotifiersType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      ' ObjectType.Result is applied here exactly as for a single notifier, so callers cannot tell
      ' from the result type whether it came from an item or a collection.
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_notifiers_parent

  ''' <summary>
  ''' Parent step for a single path item.
  ''' </summary>
  Public Class action_pathitem_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' The fourth argument is ObjectType.Id for every action here, which keeps each action's
      ' declared result type equal to the resolver's ResultTypeIds.
      MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopPathItemType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_pathitem_parent

  ''' <summary>
  ''' Parent step for the path items collection.
  ''' </summary>
  Public Class action_pathitems_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("pathitems", attributes, PhotoshopPathItemsType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopPathItemsType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      ' If the COM or .NET object behind Obj throws while reading Parent, the exception propagates
      ' and neither result nor resolved is changed.
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_pathitems_parent

  ''' <summary>
  ''' Parent step for a single path point.
  ''' </summary>
  Public Class action_pathpoint_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("pathpoint", attributes, PhotoshopPathPointType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Example: a path point result passes this test, while the path points collection and the
      ' sub path items fail it and are checked by their own classes.
      If (accessor.prev.result.TypeId = PhotoshopPathPointType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_pathpoint_parent

  ''' <summary>
  ''' Parent step for the path points collection.
  ''' </summary>
  Public Class action_pathpoints_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("pathpoints", attributes, PhotoshopPathPointsType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopPathPointsType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      ' The result is built fresh on each call from the current Parent value, so nothing from an
      ' earlier evaluation is reused.
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_pathpoints_parent

  ''' <summary>
  ''' Parent step for the preferences object.
  ''' </summary>
  Public Class action_preferences_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Preferences has no separate collection type here, so this single action covers every
      ' result with this TypeId.
      If (accessor.prev.result.TypeId = PhotoshopPreferencesType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_preferences_parent

  ''' <summary>
  ''' Parent step for the selection object.
  ''' </summary>
  Public Class action_selection_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("selection", attributes, PhotoshopSelectionType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopSelectionType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      ' Parent is read from the selection object itself, with no check of whether anything is
      ' currently selected.
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_selection_parent

  ''' <summary>
  ''' Parent step for a single sub path item.
  ''' </summary>
  Public Class action_subpathitem_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' The key "subpathitem" differs from the path item keys, so sub path items and path items
      ' never share an action.
      MyBase.New("subpathitem", attributes, PhotoshopSubPathItemType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopSubPathItemType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_subpathitem_parent

  ''' <summary>
  ''' Parent step for the sub path items collection.
  ''' </summary>
  Public Class action_subpathitems_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("subpathitems", attributes, PhotoshopSubPathItemsType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopSubPathItemsType.Id) Then
        Return True
      End If
      Return false
    End Function

    ''' <summary>
    ''' Like every Execute here, it returns the same object it stores on the accessor, so callers
    ''' may use either.
    ''' </summary>
    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_subpathitems_parent

  ''' <summary>
  ''' Parent step for a single text font.
  ''' </summary>
  Public Class action_textfont_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("textfont", attributes, PhotoshopTextFontType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Example: a single text font result gets True here, and the text fonts collection is tested
      ' against PhotoshopTextFontsType.Id by the next class.
      If (accessor.prev.result.TypeId = PhotoshopTextFontType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_textfont_parent

  ''' <summary>
  ''' Parent step for the text fonts collection.
  ''' </summary>
  Public Class action_textfonts_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("textfonts", attributes, PhotoshopTextFontsType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopTextFontsType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      ' Any value Parent returns is accepted, including an object of a type not listed in
      ' SubjectTypeIds, because the result is only typed as a generic object.
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_textfonts_parent

  ''' <summary>
  ''' Parent step for a text item. No text items collection action is registered alongside it.
  ''' </summary>
  Public Class action_textitem_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' The subject Id PhotoshopTextItemType.Id here also appears in SubjectTypeIds, which is what
      ' ties this action to the resolver's advertised subjects.
      MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If (accessor.prev.result.TypeId = PhotoshopTextItemType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_textitem_parent

  ''' <summary>
  ''' Parent step for the XMP metadata object, the last of the 34 actions in both InitializeMetadata
  ''' and SubjectTypeIds.
  ''' </summary>
  Public Class action_xmpmetadata_parent
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("xmpmetadata", attributes, PhotoshopXMPMetadataType.Id, ObjectType.Id)
    End Sub 'New

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Only PhotoshopXMPMetadataType.Id matches, and any other TypeId falls through to False.
      If (accessor.prev.result.TypeId = PhotoshopXMPMetadataType.Id) Then
        Return True
      End If
      Return false
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      Dim prevObject As Object = accessor.prev.result.Obj
      ' As in every action here, the read is late-bound, so it depends on the run-time object
      ' exposing a member named Parent.
      Dim element As Object = prevObject.Parent
      
      accessor.result = ObjectType.Result(element)
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class 'action_xmpmetadata_parent

End Class 'ParentResolver
