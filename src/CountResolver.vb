' Supplies the script engine's count operation for sixteen Photoshop collection types, and each
' one yields an integer. The class is exported through MEF as an IElementResolver, and
' InitializeMetadata fills the inherited _actions list with one nested action per subject type.
' Each action's CanHandle accepts an accessor only when the previous accessor's result carries
' that action's subject type id. Its Execute then calls Count() on that result's object, wraps the
' number as an IntegerType result and marks the accessor resolved. SubjectTypeIds and the
' registered actions list the same sixteen type ids in the same order.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes this class under the IElementResolver contract, so a
''' composition container that imports that contract can discover it without a direct reference;
''' removing or retyping the attribute hides the resolver from such imports.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class CountResolver : Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

    ''' <summary>
    ''' Parameterless public constructor that only chains to the base; MEF needs a parameterless
    ''' public constructor, or one marked ImportingConstructor, to create an exported part.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Registers one action per subject type in the inherited _actions list, and every action here
    ''' gets 0 as its ResolverActionAttributes. Adding a subject type means adding an action here
    ''' and appending its type id to SubjectTypeIds, because the two are kept as parallel lists.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' The actions hold no fields of their own, and Execute writes only to the accessor passed
        ' in, so one instance per subject type is enough.
        Dim action_actiondescriptor_count As New action_actiondescriptor_count(0)
        _actions.Add(action_actiondescriptor_count)
        Dim action_actionlist_count As New action_actionlist_count(0)
        _actions.Add(action_actionlist_count)
        Dim action_artlayers_count As New action_artlayers_count(0)
        _actions.Add(action_artlayers_count)
        Dim action_channels_count As New action_channels_count(0)
        _actions.Add(action_channels_count)
        Dim action_colorsamplers_count As New action_colorsamplers_count(0)
        _actions.Add(action_colorsamplers_count)
        Dim action_countitems_count As New action_countitems_count(0)
        _actions.Add(action_countitems_count)
        Dim action_documents_count As New action_documents_count(0)
        _actions.Add(action_documents_count)
        Dim action_historystates_count As New action_historystates_count(0)
        _actions.Add(action_historystates_count)
        Dim action_layercomps_count As New action_layercomps_count(0)
        _actions.Add(action_layercomps_count)
        Dim action_layers_count As New action_layers_count(0)
        _actions.Add(action_layers_count)
        Dim action_layersets_count As New action_layersets_count(0)
        _actions.Add(action_layersets_count)
        Dim action_notifiers_count As New action_notifiers_count(0)
        _actions.Add(action_notifiers_count)
        Dim action_pathitems_count As New action_pathitems_count(0)
        _actions.Add(action_pathitems_count)
        Dim action_pathpoints_count As New action_pathpoints_count(0)
        _actions.Add(action_pathpoints_count)
        Dim action_subpathitems_count As New action_subpathitems_count(0)
        _actions.Add(action_subpathitems_count)
        ' This is the last of the sixteen registrations, and it matches the last id in
        ' SubjectTypeIds, so the two lists stay aligned from end to end.
        Dim action_textfonts_count As New action_textfonts_count(0)
        _actions.Add(action_textfonts_count)
    End Sub

    ''' <summary>
    ''' Display name of the resolver; it is distinct from Id, the dotted key that TypeId returns.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Count"
        End Get
    End Property

    ''' <summary>
    ''' Joins the sixteen subject type ids with commas, with no spaces and no trailing comma; for
    ''' example, three ids a, b and c would give "a,b,c".
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & _
            PhotoshopActionListType.Id & "," & _
            PhotoshopArtLayersType.Id & "," & _
            PhotoshopChannelsType.Id & "," & _
            PhotoshopColorSamplersType.Id & "," & _
            PhotoshopCountItemsType.Id & "," & _
            PhotoshopDocumentsType.Id & "," & _
            PhotoshopHistoryStatesType.Id & "," & _
            PhotoshopLayerCompsType.Id & "," & _
            PhotoshopLayersType.Id & "," & _
            PhotoshopLayerSetsType.Id & "," & _
            PhotoshopNotifiersType.Id & "," & _
            PhotoshopPathItemsType.Id & "," & _
            PhotoshopPathPointsType.Id & "," & _
            PhotoshopSubPathItemsType.Id & "," & _
            PhotoshopTextFontsType.Id
        End Get
    End Property

    ''' <summary>
    ''' Every action in this class produces an integer, so one result type id covers the whole
    ''' resolver.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so callers can use the key without an instance.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.count"
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the shared Id, so the key is defined in one place and the static and instance
    ''' views always agree.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Lowercase form of Name, given as a single key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "count"
        End Get
    End Property


#Region "Actions"

    ''' <summary>
    ''' photoshop.count(actiondescriptor)
    ''' </summary>
    Public Class action_actiondescriptor_count
        Inherits cyrevan.script.common.ElementResolverAction

        ''' <summary>
        ''' Passes the script-facing name, the attributes, the accepted subject type id and
        ''' IntegerType.Id to the base; the subject id here is the same one CanHandle tests.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only when the previous accessor's result has the ActionDescriptor type id.
        ''' accessor.prev and its result are dereferenced without a check, so an accessor with no
        ''' predecessor raises NullReferenceException instead of returning False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Calls Count() on whatever Obj holds and relies on CanHandle having matched the type id
        ''' first. For example, a Count() of 4 leaves accessor.result holding IntegerType.Result(4)
        ''' and sets resolved to True.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            ' resolved is set only after result is assigned, so an exception in Count() or
            ' IntegerType.Result leaves resolved untouched by this call.
            accessor.resolved = True
            ' Returns the same object just stored on the accessor, so callers can read either the
            ' return value or accessor.result.
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(actionlist)
    ''' </summary>
    Public Class action_actionlist_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches only PhotoshopActionListType.Id, so an ActionDescriptor result goes to the
            ' previous action even though both actions call the same Count().
            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(artlayers)
    ''' </summary>
    Public Class action_artlayers_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayers", attributes, PhotoshopArtLayersType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Count() is called as a method here; for an art layers collection with no layers, the
        ''' result is IntegerType.Result(0) and is still marked resolved.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(channels)
    ''' </summary>
    Public Class action_channels_count
        Inherits cyrevan.script.common.ElementResolverAction

        ''' <summary>
        ''' The first argument, "channels", is the lowercase form of the subject type name, and
        ''' every action in this class follows that pattern.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("channels", attributes, PhotoshopChannelsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopChannelsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(colorsamplers)
    ''' </summary>
    Public Class action_colorsamplers_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("colorsamplers", attributes, PhotoshopColorSamplersType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Any other type id returns False, so this action never calls Count() on an object of
        ''' another type.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopColorSamplersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(countitems)
    ''' </summary>
    Public Class action_countitems_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("countitems", attributes, PhotoshopCountItemsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopCountItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Takes the number from Count() on the count items collection; for example, two count
        ''' items give IntegerType.Result(2).
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(documents)
    ''' </summary>
    Public Class action_documents_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documents", attributes, PhotoshopDocumentsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The count reflects whichever documents object the previous accessor's result holds.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(historystates)
    ''' </summary>
    Public Class action_historystates_count
        Inherits cyrevan.script.common.ElementResolverAction

        ''' <summary>
        ''' The attributes come in as 0 from InitializeMetadata and are handed to the base
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("historystates", attributes, PhotoshopHistoryStatesType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopHistoryStatesType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(layercomps)
    ''' </summary>
    Public Class action_layercomps_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layercomps", attributes, PhotoshopLayerCompsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerCompsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' There is no check on Obj, so a Nothing object makes the Count() call throw before result
        ''' or resolved is set.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(layers)
    ''' </summary>
    Public Class action_layers_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layers", attributes, PhotoshopLayersType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Layers and LayerSets have separate type ids and separate actions, and this one accepts
        ''' only PhotoshopLayersType.Id.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(layersets)
    ''' </summary>
    Public Class action_layersets_count
        Inherits cyrevan.script.common.ElementResolverAction

        ''' <summary>
        ''' Its subject id, PhotoshopLayerSetsType.Id, is the eleventh entry in SubjectTypeIds, the
        ''' same position as its registration.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layersets", attributes, PhotoshopLayerSetsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(notifiers)
    ''' </summary>
    Public Class action_notifiers_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("notifiers", attributes, PhotoshopNotifiersType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopNotifiersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Count() is called on every Execute, so the integer reflects the notifiers collection at
        ''' the moment of the call.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(pathitems)
    ''' </summary>
    Public Class action_pathitems_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathitems", attributes, PhotoshopPathItemsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches exactly, so PathPoints or SubPathItems results are handled by their own
            ' actions below.
            If accessor.prev.result.TypeId = PhotoshopPathItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(pathpoints)
    ''' </summary>
    Public Class action_pathpoints_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathpoints", attributes, PhotoshopPathPointsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathPointsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' For example, a path point collection whose Count() returns 5 leaves accessor.result
        ''' holding IntegerType.Result(5), with resolved set to True.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(subpathitems)
    ''' </summary>
    Public Class action_subpathitems_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("subpathitems", attributes, PhotoshopSubPathItemsType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' CanHandle and Execute each read accessor.prev.result, and both reads have to see the
        ''' same result for this type check to guard the Count() call.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSubPathItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' photoshop.count(textfonts)
    ''' </summary>
    Public Class action_textfonts_count
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textfonts", attributes, PhotoshopTextFontsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextFontsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The last action; its result type matches ResultTypeIds, which lists only IntegerType.Id
        ''' for the whole resolver.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Count()
            accessor.result = IntegerType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

#End Region

End Class
