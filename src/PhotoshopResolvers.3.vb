' Five script resolvers each expose one host member to the cyrevan script engine: clearing several
' collection types, resetting a layer comp, resizing a selection boundary, resizing a document
' canvas, and reading a gallery resize constraint. Each resolver builds its nested action objects
' in InitializeMetadata and appends them to the inherited _actions list. An action's CanHandle
' accepts a step when the TypeId of accessor.prev.result equals the action's subject type. Its
' Execute then calls the member on that result's object by late binding, stores the outcome in
' accessor.result and sets accessor.resolved. Most actions yield the empty type, ResizeCanvas
' hands back the document it received, and ResizeConstraint wraps the value the host returns.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
''' <summary>
''' Export publishes the class to MEF under the IElementResolver contract, so a composition
''' container that imports that contract discovers it without explicit registration; without the
''' attribute, MEF composition would not find this resolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class RemoveAllResolver
    Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Action for the PhotoshopArtLayersType subject. The eight sibling classes below repeat this
    ''' shape and differ only in the name string, the subject type id and which type CanHandle
    ''' compares against, so a behavioural change here usually belongs in all nine.
    ''' </summary>
    Public Class action_artlayers_removeall
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' The last two base arguments declare the accepted subject type and the produced
            ' result type; the result id must agree with what Execute actually stores, which here
            ' is the empty type.
            MyBase.New("artlayers", attributes, PhotoshopArtLayersType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        ''' <summary>
        ''' The decision rests only on the TypeId of the preceding result; resolver, scope and
        ''' context are ignored. If accessor.prev or its result is Nothing, reading TypeId throws
        ''' NullReferenceException instead of returning False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Works on whatever object the previous step produced, so CanHandle must have accepted the
        ''' step first for the late-bound call below to find a matching member.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' subject is typed Object, so the following member call is bound at run time; an
            ' object lacking a parameterless RemoveAll raises MissingMemberException only when
            ' that line executes.
            Dim subject As Object = accessor.prev.result.Obj

            subject.RemoveAll()
            ' The collection is emptied in place and nothing comes back, so the stored result is
            ' the empty-type value, matching EmptyType.Id declared in the constructor and in
            ' ResultTypeIds.
            accessor.result = cyrevan.script.common.EmptyType.Result()
            ' Both assignments happen only after RemoveAll returns, so an exception from the host
            ' call leaves accessor.result and accessor.resolved exactly as they were.
            accessor.resolved = True

            ' The return value is the same object just stored on the accessor, so a caller may
            ' read either.
            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Same pattern as the art-layers action, matching PhotoshopChannelsType.
    ''' </summary>
    Public Class action_channels_removeall
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("channels", attributes, PhotoshopChannelsType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only a preceding result whose TypeId is PhotoshopChannelsType.Id is accepted; any
            ' other type yields False so another action can be tried.
            If accessor.prev.result.TypeId = PhotoshopChannelsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' Late-bound RemoveAll on the channels object; nothing is returned and the empty
            ' result follows.
            subject.RemoveAll()
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Same pattern, matching PhotoshopColorSamplersType.
    ''' </summary>
    Public Class action_colorsamplers_removeall
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("colorsamplers", attributes, PhotoshopColorSamplersType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopColorSamplersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' Clears the colour samplers through a late-bound call, then records the empty result.
            subject.RemoveAll()
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Same pattern, matching PhotoshopCountItemsType.
    ''' </summary>
    Public Class action_countitems_removeall
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("countitems", attributes, PhotoshopCountItemsType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopCountItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' Late-bound clear of the count items; a missing member surfaces as
            ' MissingMemberException here.
            subject.RemoveAll()
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Same pattern, matching the PhotoshopLayerCompsType collection, not the single
    ''' PhotoshopLayerCompType handled by ResetFromCompResolver.
    ''' </summary>
    Public Class action_layercomps_removeall
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("layercomps", attributes, PhotoshopLayerCompsType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerCompsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            subject.RemoveAll()
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Same pattern, matching PhotoshopLayersType, which is a separate subject type from
    ''' PhotoshopArtLayersType and PhotoshopLayerSetsType.
    ''' </summary>
    Public Class action_layers_removeall
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("layers", attributes, PhotoshopLayersType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            subject.RemoveAll()
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Same pattern, matching PhotoshopLayerSetsType.
    ''' </summary>
    Public Class action_layersets_removeall
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("layersets", attributes, PhotoshopLayerSetsType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            subject.RemoveAll()
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Same pattern, matching PhotoshopNotifiersType.
    ''' </summary>
    Public Class action_notifiers_removeall
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("notifiers", attributes, PhotoshopNotifiersType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopNotifiersType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            subject.RemoveAll()
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Same pattern, matching PhotoshopPathItemsType.
    ''' </summary>
    Public Class action_pathitems_removeall
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("pathitems", attributes, PhotoshopPathItemsType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathItemsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' Late-bound clear of the path items collection, followed by the same empty result and
            ' resolved flag as its siblings.
            subject.RemoveAll()
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    ''' <summary>
    ''' Creates one instance of each of the nine nested actions, all with
    ''' ResolverActionAttributes.None, and appends them to _actions in the same order as the ids
    ''' listed in SubjectTypeIds. A nested action class that is not added here never takes part in
    ''' resolution.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()


        Dim a_artlayers_removeall = New action_artlayers_removeall(ResolverActionAttributes.None)
        _actions.Add(a_artlayers_removeall)


        Dim a_channels_removeall = New action_channels_removeall(ResolverActionAttributes.None)
        _actions.Add(a_channels_removeall)


        Dim a_colorsamplers_removeall = New action_colorsamplers_removeall(ResolverActionAttributes.None)
        _actions.Add(a_colorsamplers_removeall)


        Dim a_countitems_removeall = New action_countitems_removeall(ResolverActionAttributes.None)
        _actions.Add(a_countitems_removeall)


        Dim a_layercomps_removeall = New action_layercomps_removeall(ResolverActionAttributes.None)
        _actions.Add(a_layercomps_removeall)


        Dim a_layers_removeall = New action_layers_removeall(ResolverActionAttributes.None)
        _actions.Add(a_layers_removeall)


        Dim a_layersets_removeall = New action_layersets_removeall(ResolverActionAttributes.None)
        _actions.Add(a_layersets_removeall)


        Dim a_notifiers_removeall = New action_notifiers_removeall(ResolverActionAttributes.None)
        _actions.Add(a_notifiers_removeall)


        Dim a_pathitems_removeall = New action_pathitems_removeall(ResolverActionAttributes.None)
        _actions.Add(a_pathitems_removeall)

    End Sub

#Region " properties "
    ''' <summary>
    ''' Display name of the resolver; it matches the host member that every action of this resolver
    ''' calls.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "RemoveAll"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Comma-joined list of the nine subject type ids, one for each action registered in
            ' InitializeMetadata. Adding or removing an action without editing this string leaves
            ' the declared subjects out of step with what CanHandle accepts.
            Return PhotoshopArtLayersType.Id + "," + PhotoshopChannelsType.Id + "," + PhotoshopColorSamplersType.Id + "," + PhotoshopCountItemsType.Id + "," + PhotoshopLayerCompsType.Id + "," + PhotoshopLayersType.Id + "," + PhotoshopLayerSetsType.Id + "," + PhotoshopNotifiersType.Id + "," + PhotoshopPathItemsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' A single id suffices because every action here declares and stores the empty type.
            Return cyrevan.script.common.EmptyType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so other code can refer to the resolver's id without an instance; TypeId returns
    ''' this same string, keeping the instance and shared ids identical.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.removeall"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' Delegates to the shared Id rather than repeating the literal, so the two cannot
            ' drift apart.
            Return RemoveAllResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Lowercase key string, kept in step with the resolver name.
            Return "removeall"
        End Get
    End Property
#End Region
End Class

''' <summary>
''' Resolver with a single action that calls ResetFromComp on one PhotoshopLayerCompType object and
''' produces the empty type.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ResetFromCompResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_layercomp_resetfromcomp
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' Accepts the singular layer comp type and declares the empty type as result.
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only a preceding result of PhotoshopLayerCompType qualifies; a layer comps
            ' collection is rejected here.
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' Late-bound, argument-free call on the layer comp; nothing is returned, so the empty
            ' result is recorded after it.
            subject.ResetFromComp()
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    Protected Overrides Sub InitializeMetadata()


        ' The only action of this resolver, which is why SubjectTypeIds below names a single type.
        Dim a_layercomp_resetfromcomp = New action_layercomp_resetfromcomp(ResolverActionAttributes.None)
        _actions.Add(a_layercomp_resetfromcomp)

    End Sub

#Region " properties "
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ResetFromComp"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' One subject id, matching the single registered action.
            Return PhotoshopLayerCompType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Shared id string that TypeId also returns.
            Return "photoshop.resetfromcomp"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return ResetFromCompResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "resetfromcomp"
        End Get
    End Property
#End Region
End Class

''' <summary>
''' Resolver with one action that calls ResizeBoundary on a selection, passing three script
''' arguments, and produces the empty type.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ResizeBoundaryResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_selection_resizeboundary
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Acceptance depends only on the preceding result being PhotoshopSelectionType; the
            ' three arguments are not inspected here.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' Each argument is converted with CType to String, which accepts values the VB runtime
            ' can convert, such as numbers, and throws InvalidCastException for other objects. The
            ' text from UndoubleQuotes is passed on unconverted, so any numeric interpretation or
            ' rejection of these values happens in the host's ResizeBoundary, not here.
            Dim horizontal As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))
            Dim vertical As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(CType(accessor.param2, String))
            Dim anchor As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(CType(accessor.param3, String))
            Dim subject As Object = accessor.prev.result.Obj

            ' Late-bound call with the three strings in horizontal, vertical, anchor order;
            ' swapping the local variables here would silently swap the host's arguments.
            subject.ResizeBoundary(horizontal, vertical, anchor)
            ' The selection is changed in place and nothing is returned, so the empty result
            ' follows.
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    Protected Overrides Sub InitializeMetadata()

        ' The three parameters are added in the order Horizontal, Vertical, Anchor, the same order
        ' in which Execute reads param1, param2 and param3; keep the two in step when editing
        ' either.
        Dim a_selection_resizeboundary = New action_selection_resizeboundary(ResolverActionAttributes.None)
        ' Declared with ObjectType.Id rather than a numeric type, consistent with Execute treating
        ' each value as text.
        Dim p1 As New cyrevan.script.common.ElementResolverParameter("Horizontal", cyrevan.script.common.ObjectType.Id, False)
        a_selection_resizeboundary.Add(p1)
        Dim p2 As New cyrevan.script.common.ElementResolverParameter("Vertical", cyrevan.script.common.ObjectType.Id, False)
        a_selection_resizeboundary.Add(p2)
        Dim p3 As New cyrevan.script.common.ElementResolverParameter("Anchor", cyrevan.script.common.ObjectType.Id, False)
        a_selection_resizeboundary.Add(p3)
        _actions.Add(a_selection_resizeboundary)

    End Sub

#Region " properties "
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ResizeBoundary"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Single subject id for the one registered action.
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.resizeboundary"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return ResizeBoundaryResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "resizeboundary"
        End Get
    End Property
#End Region
End Class

''' <summary>
''' Resolver with one action that resizes a document's canvas from three numeric arguments and hands
''' the document back as its result.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ResizeCanvasResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_document_resizecanvas
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' The result type is SubjectType.Id rather than the empty type, declaring that the
            ' action yields its own subject instead of a new value.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, cyrevan.script.common.SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only a preceding result of PhotoshopDocumentType is accepted.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' The arguments are read in the same way as in ResizeBoundary, but here they are
            ' converted to numbers before the host call.
            Dim width As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))
            Dim height As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(CType(accessor.param2, String))
            Dim anchor As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(CType(accessor.param3, String))
            Dim subject As Object = accessor.prev.result.Obj

            ' Width and height are parsed with Double.Parse under the invariant culture and the
            ' anchor with Integer.Parse, so "1.5" is 1.5 on every machine and a fractional anchor
            ' is rejected. Non-numeric text throws FormatException and a
            ' missing argument throws ArgumentNullException, both before the canvas is touched.
            ' For example "800", "600" and "5" become 800.0, 600.0 and 5.
            subject.ResizeCanvas(Double.Parse(width, CultureInfo.InvariantCulture), Double.Parse(height, CultureInfo.InvariantCulture), Integer.Parse(anchor))
            ' Stores the very result the action received, so the resized document remains
            ' available as the result for another step; ResultTypeIds declares this with
            ' SubjectType.Id.
            accessor.result = accessor.prev.result
            ' Set only after ResizeCanvas succeeds, so a parse or host failure leaves the accessor
            ' unresolved.
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    Protected Overrides Sub InitializeMetadata()

        ' Width, Height and Anchor are added in the order Execute reads param1, param2 and param3.
        Dim a_document_resizecanvas = New action_document_resizecanvas(ResolverActionAttributes.None)
        Dim p1 As New cyrevan.script.common.ElementResolverParameter("Width", cyrevan.script.common.ObjectType.Id, False)
        a_document_resizecanvas.Add(p1)
        Dim p2 As New cyrevan.script.common.ElementResolverParameter("Height", cyrevan.script.common.ObjectType.Id, False)
        a_document_resizecanvas.Add(p2)
        Dim p3 As New cyrevan.script.common.ElementResolverParameter("Anchor", cyrevan.script.common.ObjectType.Id, False)
        a_document_resizecanvas.Add(p3)
        _actions.Add(a_document_resizecanvas)

    End Sub

#Region " properties "
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ResizeCanvas"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' SubjectType.Id here matches the constructor and the pass-through assignment in
            ' Execute.
            Return cyrevan.script.common.SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.resizecanvas"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return ResizeCanvasResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "resizecanvas"
        End Get
    End Property
#End Region
End Class

''' <summary>
''' Resolver with one action that reads a value from a gallery images options object and wraps it as
''' the constrain type; it is the only resolver here that returns a host-produced value.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ResizeConstraintResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_galleryimagesoptions_resizeconstraint
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' Declares PhotoshopPsGalleryConstrainTypeType as the result, so the wrapped host
            ' value is typed for later steps rather than being empty.
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, PhotoshopPsGalleryConstrainTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only a preceding result of PhotoshopGalleryImagesOptionsType is accepted.
            If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' Late-bound call with no arguments; its return value is captured as Object whatever
            ' its runtime type, with no conversion or check here.
            Dim result As Object = subject.ResizeConstraint()

            ' Unlike the empty results elsewhere, Result receives the host's value, so the
            ' accessor carries that value under the declared constrain type id.
            accessor.result = PhotoshopPsGalleryConstrainTypeType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    Protected Overrides Sub InitializeMetadata()


        ' The only action of this resolver, registered with ResolverActionAttributes.None like all
        ' the others in this file.
        Dim a_galleryimagesoptions_resizeconstraint = New action_galleryimagesoptions_resizeconstraint(ResolverActionAttributes.None)
        _actions.Add(a_galleryimagesoptions_resizeconstraint)

    End Sub

#Region " properties "
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ResizeConstraint"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopGalleryImagesOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Matches the result type passed to the action's constructor and the wrapper used in
            ' Execute.
            Return PhotoshopPsGalleryConstrainTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Shared id string that TypeId returns.
            Return "photoshop.resizeconstraint"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return ResizeConstraintResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Lowercase key string, following the same convention as the other resolvers.
            Return "resizeconstraint"
        End Get
    End Property
#End Region
End Class
