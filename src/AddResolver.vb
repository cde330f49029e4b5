' Exposes a resolver named "Add" that creates a new element in one of nine Photoshop collections:
' art layers, channels, colour samplers, count items, documents, layer comps, layer sets,
' notifiers and path items. InitializeMetadata builds one nested action per collection, attaches
' its declared parameters in call order and stores it in the inherited _actions list. When a
' script step's previous result has one of the collection type ids, the matching action's
' CanHandle accepts it. Its Execute then takes the collection object from accessor.prev.result.Obj
' and calls its Add method late-bound with the script arguments. It wraps the new element in the
' matching single-element result type, stores it in accessor.result and sets accessor.resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop
Imports cyrevan.script.Photoshop.types

''' <summary>
''' MEF discovers this class through the Export attribute as an IElementResolver, so it needs no
''' explicit registration; the public parameterless constructor below is what MEF uses to create it.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class AddResolver
    Inherits AbstractPhotoshopResolver
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds the action list one collection at a time; each action's parameters must be added in
    ''' the same order Execute reads accessor.param1, param2 and so on, because they are matched by
    ''' position, not by name.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Each action is created with 0 as its ResolverActionAttributes. Art layers, channels and
        ' layer sets get no parameters because their Execute calls Add with no arguments.
        Dim action_artlayers_add As New action_artlayers_add(0)
        _actions.Add(action_artlayers_add)

        Dim action_channels_add As New action_channels_add(0)
        _actions.Add(action_channels_add)

        Dim action_colorsamplers_add As New action_colorsamplers_add(0)
        ' Every parameter in this method is built with False as its third argument. The colour
        ' sampler's Position is declared as an object, but Execute passes it to Add as a String
        ' after ScriptUtils.UndoubleQuotes.
        Dim action_colorsamplers_add_p1 As New ElementResolverParameter("Position", ObjectType.Id, False)
        action_colorsamplers_add.Add(action_colorsamplers_add_p1)
        _actions.Add(action_colorsamplers_add)

        Dim action_countitems_add As New action_countitems_add(0)
        Dim action_countitems_add_p1 As New ElementResolverParameter("Position", ObjectType.Id, False)
        action_countitems_add.Add(action_countitems_add_p1)
        _actions.Add(action_countitems_add)

        ' Execute accepts zero arguments, or two to seven of these leading parameters, or all
        ' nine.
        Dim action_documents_add As New action_documents_add(0)
        ' The nine document parameters are listed in positional order. Execute reads them as
        ' width, height and resolution (Double), name (String), mode and initial fill (Int32),
        ' pixel aspect ratio (Double), then bits per channel (Int32) and colour profile name
        ' (String).
        Dim action_documents_add_p1 As New ElementResolverParameter("Width", ObjectType.Id, False)
        action_documents_add.Add(action_documents_add_p1)
        Dim action_documents_add_p2 As New ElementResolverParameter("Height", ObjectType.Id, False)
        action_documents_add.Add(action_documents_add_p2)
        Dim action_documents_add_p3 As New ElementResolverParameter("Resolution", ObjectType.Id, False)
        action_documents_add.Add(action_documents_add_p3)
        Dim action_documents_add_p4 As New ElementResolverParameter("Name", ObjectType.Id, False)
        action_documents_add.Add(action_documents_add_p4)
        Dim action_documents_add_p5 As New ElementResolverParameter("Mode", ObjectType.Id, False)
        action_documents_add.Add(action_documents_add_p5)
        Dim action_documents_add_p6 As New ElementResolverParameter("InitialFill", ObjectType.Id, False)
        action_documents_add.Add(action_documents_add_p6)
        Dim action_documents_add_p7 As New ElementResolverParameter("PixelAspectRatio", ObjectType.Id, False)
        action_documents_add.Add(action_documents_add_p7)
        Dim action_documents_add_p8 As New ElementResolverParameter("BitsPerChannel", ObjectType.Id, False)
        action_documents_add.Add(action_documents_add_p8)
        Dim action_documents_add_p9 As New ElementResolverParameter("ColorProfileName", ObjectType.Id, False)
        action_documents_add.Add(action_documents_add_p9)
        _actions.Add(action_documents_add)

        Dim action_layercomps_add As New action_layercomps_add(0)
        ' Only Name is declared as a string here, but Execute runs all five layer comp arguments
        ' through ScriptUtils.UndoubleQuotes and passes every one to Add as a String, in this
        ' order.
        Dim action_layercomps_add_p1 As New ElementResolverParameter("Name", StringType.Id, False)
        action_layercomps_add.Add(action_layercomps_add_p1)
        Dim action_layercomps_add_p2 As New ElementResolverParameter("Comment", ObjectType.Id, False)
        action_layercomps_add.Add(action_layercomps_add_p2)
        Dim action_layercomps_add_p3 As New ElementResolverParameter("Appearance", ObjectType.Id, False)
        action_layercomps_add.Add(action_layercomps_add_p3)
        Dim action_layercomps_add_p4 As New ElementResolverParameter("Position", ObjectType.Id, False)
        action_layercomps_add.Add(action_layercomps_add_p4)
        Dim action_layercomps_add_p5 As New ElementResolverParameter("Visibility", ObjectType.Id, False)
        action_layercomps_add.Add(action_layercomps_add_p5)
        _actions.Add(action_layercomps_add)

        Dim action_layersets_add As New action_layersets_add(0)
        _actions.Add(action_layersets_add)

        Dim action_notifiers_add As New action_notifiers_add(0)
        ' The three notifier arguments are passed to Add as Strings in this order: Event,
        ' EventFile, EventClass.
        Dim action_notifiers_add_p1 As New ElementResolverParameter("Event", StringType.Id, False)
        action_notifiers_add.Add(action_notifiers_add_p1)
        Dim action_notifiers_add_p2 As New ElementResolverParameter("EventFile", StringType.Id, False)
        action_notifiers_add.Add(action_notifiers_add_p2)
        Dim action_notifiers_add_p3 As New ElementResolverParameter("EventClass", ObjectType.Id, False)
        action_notifiers_add.Add(action_notifiers_add_p3)
        _actions.Add(action_notifiers_add)

        Dim action_pathitems_add As New action_pathitems_add(0)
        Dim action_pathitems_add_p1 As New ElementResolverParameter("Name", StringType.Id, False)
        action_pathitems_add.Add(action_pathitems_add_p1)
        ' This second path item argument is handled differently from the others: Execute passes it
        ' through without UndoubleQuotes and unwraps it if it is a Result.
        Dim action_pathitems_add_p2 As New ElementResolverParameter(" EntirePath", ObjectType.Id, False)
        action_pathitems_add.Add(action_pathitems_add_p2)
        _actions.Add(action_pathitems_add)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Add"
        End Get
    End Property

    ''' <summary>
    ''' The nine subject ids are joined with commas in the same order as ResultTypeIds, so the nth
    ''' collection type here pairs with the nth element type there. For example,
    ''' PhotoshopDocumentsType.Id pairs with PhotoshopDocumentType.Id, as in the documents action's
    ''' constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayersType.Id & "," & PhotoshopChannelsType.Id & "," & PhotoshopColorSamplersType.Id & "," & PhotoshopCountItemsType.Id & "," & PhotoshopDocumentsType.Id & "," & PhotoshopLayerCompsType.Id & "," & PhotoshopLayerSetsType.Id & "," & PhotoshopNotifiersType.Id & "," & PhotoshopPathItemsType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id & "," & PhotoshopChannelType.Id & "," & PhotoshopColorSamplerType.Id & "," & PhotoshopCountItemType.Id & "," & PhotoshopDocumentType.Id & "," & PhotoshopLayerCompType.Id & "," & PhotoshopLayerSetType.Id & "," & PhotoshopNotifierType.Id & "," & PhotoshopPathItemType.Id
        End Get
    End Property

    ''' <summary>
    ''' TypeId returns this shared value, so the shared and instance identifiers are both
    ''' "photoshop.add".
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.add"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Returns the image key "add" for this resolver.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "add"
        End Get
    End Property


    ''' <summary>
    ''' Handles Add on an art layers collection. It takes no script arguments and yields a single
    ''' art layer result.
    ''' </summary>
    Public Class action_artlayers_add
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The base constructor receives the action name, the attributes, the subject type id
            ' it consumes and the result type id it produces.
            MyBase.New("artlayers", attributes, PhotoshopArtLayersType.Id, PhotoshopArtLayerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Acceptance depends only on the type id of the previous step's result; the number of
            ' arguments is not checked here.
            If accessor.prev.result.TypeId = PhotoshopArtLayersType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Declared without a type, so the collection is an Object and the Add call below is
            ' bound at run time against whatever object the previous result holds.
            Dim artlayers
            artlayers = accessor.prev.result.Obj
            Dim artlayer = artlayers.Add()

            ' Wraps the raw element so later steps see the art layer type id and can chain further
            ' resolvers on it.
            accessor.result = PhotoshopArtLayerType.Result(artlayer)
            ' Marking the accessor resolved records that this step produced its result, which is
            ' also returned to the caller.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Public Class action_channels_add
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("channels", attributes, PhotoshopChannelsType.Id, PhotoshopChannelType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Same check as the other actions, against the channels collection type id.
            If accessor.prev.result.TypeId = PhotoshopChannelsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim channels
            channels = accessor.prev.result.Obj
            ' Called with no arguments, like the art layer and layer set actions.
            Dim channel = channels.Add()

            accessor.result = PhotoshopChannelType.Result(channel)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Public Class action_colorsamplers_add
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("colorsamplers", attributes, PhotoshopColorSamplersType.Id, PhotoshopColorSamplerType.Id)


        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopColorSamplersType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' Only param1 is read; any further script arguments are ignored by this action.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim colorsamplers
            colorsamplers = accessor.prev.result.Obj
            ' The position reaches Add as the unquoted String, not as a parsed number or array.
            Dim colorsampler = colorsamplers.Add(param1)

            accessor.result = PhotoshopColorSamplerType.Result(colorsampler)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_countitems_add
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("countitems", attributes, PhotoshopCountItemsType.Id, PhotoshopCountItemType.Id)


        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopCountItemsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' As with colour samplers, the single position argument is passed to Add as an
            ' unquoted String.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim countitems
            countitems = accessor.prev.result.Obj
            Dim countitem = countitems.Add(param1)

            accessor.result = PhotoshopCountItemType.Result(countitem)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_documents_add
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("documents", attributes, PhotoshopDocumentsType.Id, PhotoshopDocumentType.Id)


        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' Chooses the Add overload by argument count: 0, then 2 through 7, and the final Else
            ' for every other count. Each branch parses the numeric positions itself, so a
            ' non-numeric value makes Double.Parse or Int32.Parse throw, and the exception leaves
            ' Execute unhandled.
            If (accessor.Has0Params) Then
                Dim documents
                documents = accessor.prev.result.Obj
                ' With no arguments, Add is called bare and the application's own defaults decide
                ' the new document's settings.
                Dim document = documents.Add()

                accessor.result = PhotoshopDocumentType.Result(document)
                accessor.resolved = True
            ElseIf (accessor.Has2Params) Then
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim documents
                documents = accessor.prev.result.Obj

                ' Width and height are parsed with Double.Parse under the invariant culture. For
                ' example, "800" and "600" become Add(800.0, 600.0), and "1.5" is 1.5 whatever
                ' the machine's decimal separator.
                Dim document = documents.Add(Double.Parse(param1, CultureInfo.InvariantCulture), Double.Parse(param2, CultureInfo.InvariantCulture))

                accessor.result = PhotoshopDocumentType.Result(document)
                accessor.resolved = True
            ElseIf (accessor.Has3Params) Then
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)

                Dim documents
                documents = accessor.prev.result.Obj

                ' Adds resolution to width and height. For example, "800", "600", "72" become
                ' Add(800.0, 600.0, 72.0).
                Dim document = documents.Add(Double.Parse(param1, CultureInfo.InvariantCulture), Double.Parse(param2, CultureInfo.InvariantCulture), Double.Parse(param3, CultureInfo.InvariantCulture))

                accessor.result = PhotoshopDocumentType.Result(document)
                accessor.resolved = True
            ElseIf (accessor.Has4Params) Then
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
                Dim param4 As String = ScriptUtils.UndoubleQuotes(accessor.param4)
                Dim documents
                documents = accessor.prev.result.Obj
                ' The fourth argument, the document name, stays a String after UndoubleQuotes and
                ' is not parsed.
                Dim document = documents.Add(Double.Parse(param1, CultureInfo.InvariantCulture), Double.Parse(param2, CultureInfo.InvariantCulture), Double.Parse(param3, CultureInfo.InvariantCulture), param4)

                accessor.result = PhotoshopDocumentType.Result(document)
                accessor.resolved = True
            ElseIf (accessor.Has5Params) Then
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
                Dim param4 As String = ScriptUtils.UndoubleQuotes(accessor.param4)
                Dim param5 As String = ScriptUtils.UndoubleQuotes(accessor.param5)
                Dim documents
                documents = accessor.prev.result.Obj
                ' Mode is parsed with Int32.Parse without a culture argument, so it uses the
                ' current culture. Plain digits such as "2" parse the same everywhere, giving
                ' Add(800.0, 600.0, 72.0, name, 2).
                Dim document = documents.Add(Double.Parse(param1, CultureInfo.InvariantCulture), Double.Parse(param2, CultureInfo.InvariantCulture), Double.Parse(param3, CultureInfo.InvariantCulture), param4, Int32.Parse(param5))

                accessor.result = PhotoshopDocumentType.Result(document)
                accessor.resolved = True
            ElseIf (accessor.Has6Params) Then
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
                Dim param4 As String = ScriptUtils.UndoubleQuotes(accessor.param4)
                Dim param5 As String = ScriptUtils.UndoubleQuotes(accessor.param5)
                Dim param6 As String = ScriptUtils.UndoubleQuotes(accessor.param6)
                Dim documents
                documents = accessor.prev.result.Obj
                ' The sixth argument, the initial fill, is parsed as Int32 the same way as mode.
                Dim document = documents.Add(Double.Parse(param1, CultureInfo.InvariantCulture), Double.Parse(param2, CultureInfo.InvariantCulture), Double.Parse(param3, CultureInfo.InvariantCulture), param4, Int32.Parse(param5), Int32.Parse(param6))

                accessor.result = PhotoshopDocumentType.Result(document)
                accessor.resolved = True
            ElseIf (accessor.Has7Params) Then
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
                Dim param4 As String = ScriptUtils.UndoubleQuotes(accessor.param4)
                Dim param5 As String = ScriptUtils.UndoubleQuotes(accessor.param5)
                Dim param6 As String = ScriptUtils.UndoubleQuotes(accessor.param6)
                Dim param7 As String = ScriptUtils.UndoubleQuotes(accessor.param7)
                Dim documents
                documents = accessor.prev.result.Obj
                ' Pixel aspect ratio goes back to Double under the invariant culture, so "1.5"
                ' gives 1.5 even where the decimal separator is a comma.
                Dim document = documents.Add(Double.Parse(param1, CultureInfo.InvariantCulture), Double.Parse(param2, CultureInfo.InvariantCulture), Double.Parse(param3, CultureInfo.InvariantCulture), param4, Int32.Parse(param5), Int32.Parse(param6), Double.Parse(param7, CultureInfo.InvariantCulture))

                accessor.result = PhotoshopDocumentType.Result(document)
                accessor.resolved = True
            Else
                ' The final branch reads param1 through param9 and passes all nine to Add. The
                ' ninth, the colour profile name, is passed as a String, and bits per channel is
                ' the last Int32.
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
                Dim param4 As String = ScriptUtils.UndoubleQuotes(accessor.param4)
                Dim param5 As String = ScriptUtils.UndoubleQuotes(accessor.param5)
                Dim param6 As String = ScriptUtils.UndoubleQuotes(accessor.param6)
                Dim param7 As String = ScriptUtils.UndoubleQuotes(accessor.param7)
                Dim param8 As String = ScriptUtils.UndoubleQuotes(accessor.param8)
                Dim param9 As String = ScriptUtils.UndoubleQuotes(accessor.param9)
                Dim documents
                documents = accessor.prev.result.Obj
                Dim document = documents.Add(Double.Parse(param1, CultureInfo.InvariantCulture), Double.Parse(param2, CultureInfo.InvariantCulture), Double.Parse(param3, CultureInfo.InvariantCulture), param4, Int32.Parse(param5), Int32.Parse(param6), Double.Parse(param7, CultureInfo.InvariantCulture), Int32.Parse(param8), param9)

                accessor.result = PhotoshopDocumentType.Result(document)
                accessor.resolved = True
            End If

            ' Ensures the accessor always leaves Execute marked resolved; if no branch produced a
            ' document, the result is Result.Null.
            If (Not accessor.resolved) Then
                accessor.result = Result.Null
                accessor.resolved = True
            End If

            Return accessor.result
        End Function
    End Class


    Public Class action_layercomps_add
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("layercomps", attributes, PhotoshopLayerCompsType.Id, PhotoshopLayerCompType.Id)


        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerCompsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' All five arguments are read unconditionally, whatever the declared types, and each
            ' is unquoted to a String.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim param4 As String = ScriptUtils.UndoubleQuotes(accessor.param4)
            Dim param5 As String = ScriptUtils.UndoubleQuotes(accessor.param5)
            Dim layercomps
            layercomps = accessor.prev.result.Obj
            ' Positional order matches the parameter list built in InitializeMetadata: name,
            ' comment, appearance, position, visibility.
            Dim layercomp = layercomps.Add(param1, param2, param3, param4, param5)

            accessor.result = PhotoshopLayerCompType.Result(layercomp)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_layersets_add
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("layersets", attributes, PhotoshopLayerSetsType.Id, PhotoshopLayerSetType.Id)


        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim layersets
            layersets = accessor.prev.result.Obj
            ' No arguments are read; Add is called bare to create a new layer set in the
            ' collection.
            Dim layerset = layersets.Add()

            accessor.result = PhotoshopLayerSetType.Result(layerset)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Public Class action_notifiers_add
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("notifiers", attributes, PhotoshopNotifiersType.Id, PhotoshopNotifierType.Id)


        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopNotifiersType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' The three strings are read in the order Event, EventFile, EventClass and passed to
            ' Add in that order.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim notifiers
            notifiers = accessor.prev.result.Obj
            Dim notifier = notifiers.Add(param1, param2, param3)

            accessor.result = PhotoshopNotifierType.Result(notifier)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_pathitems_add
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("pathitems", attributes, PhotoshopPathItemsType.Id, PhotoshopPathItemType.Id)


        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathItemsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            ' Kept as Object rather than unquoted text, because this argument may be a value
            ' produced by an earlier script expression instead of a literal.
            Dim param2 As Object = accessor.param2
            ' If the argument arrives wrapped in a Result, its AnyVal is passed so Add receives
            ' the underlying value. Any other object is passed exactly as given.
            If (TypeOf param2 Is Result) Then param2 = DirectCast(accessor.param2, Result).AnyVal
            Dim pathitems
            pathitems = accessor.prev.result.Obj
            ' The unquoted name and the possibly unwrapped second argument go to Add late-bound;
            ' the new path item is then wrapped as a path item result.
            Dim pathitem = pathitems.Add(param1, param2)

            accessor.result = PhotoshopPathItemType.Result(pathitem)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
