' Registers, through MEF export, a resolver named Index that turns an item and the collection
' holding it into an integer position. There are fourteen nested actions, and each one covers one
' collection type. CanHandle accepts a step only when the previous step's result carries that
' collection's type id. Execute then unwraps the item argument, calls Index on the collection
' object and stores an IntegerType result on the accessor. InitializeMetadata creates one instance
' of each action, gives it a single ItemPtr parameter typed to the matching item, and appends it
' to _actions. SubjectTypeIds lists the same fourteen collection ids, so the actions and the
' metadata properties must change together.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute lets MEF discover this class as an IElementResolver. There is no explicit
''' constructor, so the implicit parameterless one is the one a MEF container uses.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class IndexResolver : Inherits AbstractPhotoshopResolver
    
    ''' <summary>
    ''' Index action for art layers collections. The other thirteen nested classes copy this shape
    ''' and differ only in their keyword and type ids.
    ''' </summary>
    Public Class action_artlayers_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Passes the keyword, the attributes, the collection type id and IntegerType.Id to the
            ' base. The collection id matches the first entry of SubjectTypeIds, and
            ' IntegerType.Id is the only entry of ResultTypeIds.
            MyBase.New("artlayers", attributes, PhotoshopArtLayersType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Picks this action only by the type id of the previous step's result and never looks at
        ''' param1. This means accessor.prev and its result must already be set. For example, a
        ''' prior result typed PhotoshopChannelsType.Id returns False here and is left for
        ''' action_channels_index.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Looks up the position of the given item in the art layers collection and wraps it as an
        ''' integer result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' An item from an earlier step arrives wrapped in a Result, and Index receives the
            ' item itself. Plain script text is passed through ScriptUtils.UndoubleQuotes first.
            Dim param1 As Object = accessor.param1
            ' Only a Result is unwrapped to its AnyVal. Every other value, whether string or not,
            ' goes through the Else branch.
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            ' Obj is the collection object the previous step produced, the one whose type id
            ' CanHandle just matched. It must expose an Index member that accepts the unwrapped
            ' item.
            Dim objvalue = accessor.prev.result.Obj
            Dim out = objvalue.Index(param1)
            ' Whatever Index returns is wrapped by IntegerType.Result. A return of 3 becomes an
            ' integer-typed result holding 3, which agrees with the IntegerType.Id given to the
            ' constructor.
            accessor.result = IntegerType.Result(out)
            ' resolved is set only after result is assigned, so anything that checks resolved
            ' finds the value already in place. The same Result object is then returned to the
            ' caller.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for channel collections, built the same way as action_artlayers_index.
    ''' </summary>
    Public Class action_channels_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The keyword channels and PhotoshopChannelsType.Id tie this action to the second
            ' entry of SubjectTypeIds.
            MyBase.New("channels", attributes, PhotoshopChannelsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only an exact match on the collection id qualifies. A previous result typed as a
            ' single channel (PhotoshopChannelType.Id) does not match here.
            If accessor.prev.result.TypeId = PhotoshopChannelsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            ' A channel produced by an earlier step arrives as a Result, so Index receives its
            ' AnyVal rather than the wrapper.
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            ' Index is called on the channels collection held by the previous result.
            Dim out = objvalue.Index(param1)
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for color sampler collections.
    ''' </summary>
    Public Class action_colorsamplers_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PhotoshopColorSamplersType.Id is the third entry of SubjectTypeIds; the result type
            ' is IntegerType.Id as in every action here.
            MyBase.New("colorsamplers", attributes, PhotoshopColorSamplersType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The previous result must be typed PhotoshopColorSamplersType.Id; any other id
            ' returns False.
            If accessor.prev.result.TypeId = PhotoshopColorSamplersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            ' A Result argument contributes its AnyVal; other values go through
            ' ScriptUtils.UndoubleQuotes.
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            Dim out = objvalue.Index(param1)
            ' The position becomes an integer result stored on the accessor before resolved is
            ' set.
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for count item collections.
    ''' </summary>
    Public Class action_countitems_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Keyword countitems, paired with PhotoshopCountItemsType.Id, the fourth entry of
            ' SubjectTypeIds.
            MyBase.New("countitems", attributes, PhotoshopCountItemsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Selection depends only on the previous result's type id, so the same accessor
            ' reaches this action only when that id is PhotoshopCountItemsType.Id.
            If accessor.prev.result.TypeId = PhotoshopCountItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            ' The collection's own Index member produces the position of the unwrapped item.
            Dim out = objvalue.Index(param1)
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for document collections.
    ''' </summary>
    Public Class action_documents_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The keyword documents and PhotoshopDocumentsType.Id match the fifth entry of
            ' SubjectTypeIds.
            MyBase.New("documents", attributes, PhotoshopDocumentsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Documents are matched by collection id only; a single document result typed
            ' PhotoshopDocumentType.Id does not match.
            If accessor.prev.result.TypeId = PhotoshopDocumentsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            ' Unwrapping here lets a document returned by an earlier step be looked up directly.
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            Dim out = objvalue.Index(param1)
            ' For example, if Index returns 0, the result is IntegerType.Result(0), still marked
            ' resolved below.
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for history state collections.
    ''' </summary>
    Public Class action_historystates_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PhotoshopHistoryStatesType.Id is the sixth entry of SubjectTypeIds.
            MyBase.New("historystates", attributes, PhotoshopHistoryStatesType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Returns True only when the previous result is typed PhotoshopHistoryStatesType.Id.
            If accessor.prev.result.TypeId = PhotoshopHistoryStatesType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            ' Index is called on the history states collection from the previous step.
            Dim out = objvalue.Index(param1)
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for layer comp collections.
    ''' </summary>
    Public Class action_layercomps_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The keyword layercomps and PhotoshopLayerCompsType.Id correspond to the seventh
            ' entry of SubjectTypeIds.
            MyBase.New("layercomps", attributes, PhotoshopLayerCompsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The previous result must carry the layer comps collection id for this action to run.
            If accessor.prev.result.TypeId = PhotoshopLayerCompsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            ' The layer comps collection resolves the item's position through its Index member.
            Dim out = objvalue.Index(param1)
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for generic layer collections. Its item parameter is typed more broadly than
    ''' the others.
    ''' </summary>
    Public Class action_layers_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PhotoshopLayersType.Id is the eighth entry of SubjectTypeIds, separate from the art
            ' layers and layer sets entries.
            MyBase.New("layers", attributes, PhotoshopLayersType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only PhotoshopLayersType.Id qualifies. A previous result typed as art layers or
            ' layer sets is handled by those actions instead.
            If accessor.prev.result.TypeId = PhotoshopLayersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            ' Whatever the item's kind, a wrapped value is reduced to its AnyVal before the
            ' lookup.
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            ' Index is called on the layers collection with that item.
            Dim out = objvalue.Index(param1)
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for layer set collections.
    ''' </summary>
    Public Class action_layersets_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PhotoshopLayerSetsType.Id is the ninth entry of SubjectTypeIds.
            MyBase.New("layersets", attributes, PhotoshopLayerSetsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The check is a plain comparison of type id strings; no other property of the
            ' accessor is inspected.
            If accessor.prev.result.TypeId = PhotoshopLayerSetsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            ' The layer sets collection returns the item's position from its Index member.
            Dim out = objvalue.Index(param1)
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for notifier collections.
    ''' </summary>
    Public Class action_notifiers_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The keyword notifiers and PhotoshopNotifiersType.Id match the tenth entry of
            ' SubjectTypeIds.
            MyBase.New("notifiers", attributes, PhotoshopNotifiersType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Returns True only when the previous result is typed PhotoshopNotifiersType.Id.
            If accessor.prev.result.TypeId = PhotoshopNotifiersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            Dim out = objvalue.Index(param1)
            ' The notifier's position is stored as an IntegerType result.
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for path item collections.
    ''' </summary>
    Public Class action_pathitems_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PhotoshopPathItemsType.Id is the eleventh entry of SubjectTypeIds.
            MyBase.New("pathitems", attributes, PhotoshopPathItemsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Path items are distinguished from path points and subpath items by their own
            ' collection id.
            If accessor.prev.result.TypeId = PhotoshopPathItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            ' Index is called on the path items collection from the previous step.
            Dim out = objvalue.Index(param1)
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for path point collections.
    ''' </summary>
    Public Class action_pathpoints_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The keyword pathpoints and PhotoshopPathPointsType.Id form the twelfth entry of
            ' SubjectTypeIds.
            MyBase.New("pathpoints", attributes, PhotoshopPathPointsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the path points collection id qualifies here.
            If accessor.prev.result.TypeId = PhotoshopPathPointsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            Dim out = objvalue.Index(param1)
            ' The point's position is wrapped as an integer result, and resolved is set next.
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for subpath item collections.
    ''' </summary>
    Public Class action_subpathitems_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PhotoshopSubPathItemsType.Id is the thirteenth entry of SubjectTypeIds.
            MyBase.New("subpathitems", attributes, PhotoshopSubPathItemsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Returns True only for a previous result typed PhotoshopSubPathItemsType.Id.
            If accessor.prev.result.TypeId = PhotoshopSubPathItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            ' The subpath items collection supplies the position of the unwrapped item.
            Dim out = objvalue.Index(param1)
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Index action for text font collections, the last of the fourteen.
    ''' </summary>
    Public Class action_textfonts_index : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The keyword textfonts and PhotoshopTextFontsType.Id form the final entry of
            ' SubjectTypeIds.
            MyBase.New("textfonts", attributes, PhotoshopTextFontsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The previous result must be typed as the text fonts collection.
            If accessor.prev.result.TypeId = PhotoshopTextFontsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param1 As Object = accessor.param1
            If TypeOf param1 Is Result Then param1 = CType(param1, Result).AnyVal Else param1 = ScriptUtils.UndoubleQuotes(param1)
            Dim objvalue = accessor.prev.result.Obj
            ' Index is called on the text fonts collection with the unwrapped item.
            Dim out = objvalue.Index(param1)
            accessor.result = IntegerType.Result(out)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Builds the fourteen actions in the same order as SubjectTypeIds. Each is created with
    ''' Nothing for its attributes and receives exactly one parameter named ItemPtr before it is
    ''' added to _actions.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayers_index_item1 = New action_artlayers_index(Nothing)
        ' ItemPtr is typed to the single item of the collection, here PhotoshopArtLayerType.Id.
        ' The third argument, False, is the same for every parameter in this method.
        Dim ItemPtr1 = New ElementResolverParameter("ItemPtr", PhotoshopArtLayerType.Id, False)
        ' The parameter is attached before the action is added to _actions, so the registered
        ' action already carries it.
        action_artlayers_index_item1.Add(ItemPtr1)
        _actions.Add(action_artlayers_index_item1)

        Dim action_channels_index_item2 = New action_channels_index(Nothing)
        ' The channels action takes an item typed PhotoshopChannelType.Id.
        Dim ItemPtr2 = New ElementResolverParameter("ItemPtr", PhotoshopChannelType.Id, False)
        action_channels_index_item2.Add(ItemPtr2)
        _actions.Add(action_channels_index_item2)

        Dim action_colorsamplers_index_item3 = New action_colorsamplers_index(Nothing)
        Dim ItemPtr3 = New ElementResolverParameter("ItemPtr", PhotoshopColorSamplerType.Id, False)
        action_colorsamplers_index_item3.Add(ItemPtr3)
        _actions.Add(action_colorsamplers_index_item3)

        Dim action_countitems_index_item4 = New action_countitems_index(Nothing)
        ' The count items action takes an item typed PhotoshopCountItemType.Id.
        Dim ItemPtr4 = New ElementResolverParameter("ItemPtr", PhotoshopCountItemType.Id, False)
        action_countitems_index_item4.Add(ItemPtr4)
        _actions.Add(action_countitems_index_item4)

        Dim action_documents_index_item5 = New action_documents_index(Nothing)
        Dim ItemPtr5 = New ElementResolverParameter("ItemPtr", PhotoshopDocumentType.Id, False)
        action_documents_index_item5.Add(ItemPtr5)
        _actions.Add(action_documents_index_item5)

        Dim action_historystates_index_item6 = New action_historystates_index(Nothing)
        ' The history states action takes an item typed PhotoshopHistoryStateType.Id.
        Dim ItemPtr6 = New ElementResolverParameter("ItemPtr", PhotoshopHistoryStateType.Id, False)
        action_historystates_index_item6.Add(ItemPtr6)
        _actions.Add(action_historystates_index_item6)

        Dim action_layercomps_index_item7 = New action_layercomps_index(Nothing)
        Dim ItemPtr7 = New ElementResolverParameter("ItemPtr", PhotoshopLayerCompType.Id, False)
        action_layercomps_index_item7.Add(ItemPtr7)
        _actions.Add(action_layercomps_index_item7)

        Dim action_layers_index_item8 = New action_layers_index(Nothing)
        ' This is the one ItemPtr typed ObjectType.Id instead of an item-specific Photoshop type;
        ' every other action uses the singular item type of its collection.
        Dim ItemPtr8 = New ElementResolverParameter("ItemPtr", ObjectType.Id, False)
        action_layers_index_item8.Add(ItemPtr8)
        _actions.Add(action_layers_index_item8)

        Dim action_layersets_index_item9 = New action_layersets_index(Nothing)
        Dim ItemPtr9 = New ElementResolverParameter("ItemPtr", PhotoshopLayerSetType.Id, False)
        action_layersets_index_item9.Add(ItemPtr9)
        _actions.Add(action_layersets_index_item9)

        Dim action_notifiers_index_item10 = New action_notifiers_index(Nothing)
        Dim ItemPtr10 = New ElementResolverParameter("ItemPtr", PhotoshopNotifierType.Id, False)
        action_notifiers_index_item10.Add(ItemPtr10)
        _actions.Add(action_notifiers_index_item10)

        Dim action_pathitems_index_item11 = New action_pathitems_index(Nothing)
        ' The path items action takes an item typed PhotoshopPathItemType.Id.
        Dim ItemPtr11 = New ElementResolverParameter("ItemPtr", PhotoshopPathItemType.Id, False)
        action_pathitems_index_item11.Add(ItemPtr11)
        _actions.Add(action_pathitems_index_item11)

        Dim action_pathpoints_index_item12 = New action_pathpoints_index(Nothing)
        Dim ItemPtr12 = New ElementResolverParameter("ItemPtr", PhotoshopPathPointType.Id, False)
        action_pathpoints_index_item12.Add(ItemPtr12)
        _actions.Add(action_pathpoints_index_item12)

        Dim action_subpathitems_index_item13 = New action_subpathitems_index(Nothing)
        Dim ItemPtr13 = New ElementResolverParameter("ItemPtr", PhotoshopSubPathItemType.Id, False)
        action_subpathitems_index_item13.Add(ItemPtr13)
        _actions.Add(action_subpathitems_index_item13)

        Dim action_textfonts_index_item14 = New action_textfonts_index(Nothing)
        ' The text fonts action takes an item typed PhotoshopTextFontType.Id and is the last one
        ' registered.
        Dim ItemPtr14 = New ElementResolverParameter("ItemPtr", PhotoshopTextFontType.Id, False)
        action_textfonts_index_item14.Add(ItemPtr14)
        _actions.Add(action_textfonts_index_item14)

    End Sub

    ''' <summary>
    ''' The resolver's display name is Index.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Index"
        End Get
    End Property

    ''' <summary>
    ''' A comma-joined list, with no spaces, of the fourteen collection type ids in the same order
    ''' the actions are registered. Adding an action means adding its collection id here as well.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayersType.Id & "," & PhotoshopChannelsType.Id & "," & PhotoshopColorSamplersType.Id & "," & PhotoshopCountItemsType.Id & "," & PhotoshopDocumentsType.Id & "," & PhotoshopHistoryStatesType.Id & "," & PhotoshopLayerCompsType.Id & "," & PhotoshopLayersType.Id & "," & PhotoshopLayerSetsType.Id & "," & PhotoshopNotifiersType.Id & "," & PhotoshopPathItemsType.Id & "," & PhotoshopPathPointsType.Id & "," & PhotoshopSubPathItemsType.Id & "," & PhotoshopTextFontsType.Id
        End Get
    End Property

    ''' <summary>
    ''' Only IntegerType.Id is listed, because every Execute wraps its answer with
    ''' IntegerType.Result.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so the resolver's id can be read without an instance.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.index"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id, so both report photoshop.index.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' The resolver exposes the single image key index.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "index"
        End Get
    End Property

End Class
