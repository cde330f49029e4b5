' Maps a Clear call onto four kinds of Photoshop object: action descriptors, action lists, art
' layers and selections. InitializeMetadata registers one nested action per kind. Each action's
' CanHandle tests the type id of the previous chain result, and its Execute calls Clear on the
' underlying COM object by late binding. Every action then hands back the previous result
' unchanged as its own, so a script can go on working with the same object after clearing it.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ClearResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'CLEAR(actiondescriptor)
        Dim action_actiondescriptor_clear = New action_actiondescriptor_clear(0)
        ' Each action is created with attribute value 0 and covers one entry of SubjectTypeIds.
        MyBase._actions.Add(action_actiondescriptor_clear)
        'CLEAR(actionlist)
        Dim action_actionlist_clear = New action_actionlist_clear(0)
        MyBase._actions.Add(action_actionlist_clear)
        'CLEAR(artlayer)
        Dim action_artlayer_clear = New action_artlayer_clear(0)
        MyBase._actions.Add(action_artlayer_clear)
        'CLEAR(selection)
        Dim action_selection_clear = New action_selection_clear(0)
        MyBase._actions.Add(action_selection_clear)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Clear"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The four subject ids are joined with commas and no spaces, in the same order in
            ' which the actions are registered.
            Return PhotoshopActionDescriptorType.Id + "," + PhotoshopActionListType.Id + "," + PhotoshopArtLayerType.Id + "," + PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result type is SubjectType.Id rather than a fixed type, which fits each action
            ' returning the very result it received.
            Return SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.clear"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "clear"
        End Get
    End Property

    'COLLECTION OF METHODS

    'CLEAR(actiondescriptor)
    Public Class action_actiondescriptor_clear
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The key "actiondescriptor" names the subject kind; the result type SubjectType.Id
            ' stands for "same as the subject".
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only an ActionDescriptor type id on the previous result selects this action.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' Clear is bound at run time against whatever COM object the previous step produced;
            ' an exception from it is not caught here.
            obj.Clear()
            ' Reusing accessor.prev.result keeps both the object and its ActionDescriptor type id,
            ' so a call chained after Clear still dispatches as an action descriptor.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    'CLEAR(actionlist)
    Public Class action_actionlist_clear
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only an ActionList type id on the previous result selects this action.
            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' Clear is invoked late-bound on the action list object.
            obj.Clear()
            ' Returning the previous result lets the cleared list stay the subject of any
            ' following element.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    'CLEAR(artlayer)
    Public Class action_artlayer_clear
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only an ArtLayer type id on the previous result selects this action.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' Clear is invoked late-bound on the art layer COM object.
            obj.Clear()
            ' The art layer keeps its type id in the result, so calls chained after Clear still
            ' resolve against it.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    'CLEAR(selection)
    Public Class action_selection_clear
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only a Selection type id on the previous result selects this action.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' Clear is invoked late-bound on the selection COM object.
            obj.Clear()
            ' Passing the selection through unchanged keeps the call chainable, as in the other
            ' three actions.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
