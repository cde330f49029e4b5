' Exports, as an IElementResolver, a "Duplicate" step that copies the object produced by the
' previous step in a chain. Each nested action covers one subject kind. Its CanHandle matches the
' type id of accessor.prev.result. Its Execute then calls Duplicate on the underlying object by
' late binding, wraps the copy in a typed Result, stores it on the accessor and marks it resolved.
' InitializeMetadata builds the five actions with their named parameters and adds them to the
' inherited _actions list. The type-id properties advertise which subjects and results the
' resolver covers.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class DuplicateResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Duplicates an art layer, choosing the Duplicate overload from how many parameters the script
    ''' supplied.
    ''' </summary>
    Public class action_artlayer_duplicate
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The art layer type id is given as both the subject type and the result type, so the
            ' copy stays an art layer.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, PhotoshopArtLayerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Selection rests only on an exact match of the previous result's type id; the
            ' parameter count is not checked here.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            '0 params
            If accessor.Has0Params Then
                ' With no parameters the copy comes from a plain Duplicate() on the object held by
                ' the previous result; the call is late bound because the target is typed Object.
                Dim theStuff As Object = accessor.prev.result.Obj
                Dim theStuff1 As Object = theStuff.Duplicate()
                accessor.result = PhotoshopArtLayerType.Result(theStuff1)
            ElseIf accessor.Has1Params Then
                Dim relativeObject As Object = accessor.param1
                ' A Result passed as the relative object is unwrapped to its AnyVal, so Duplicate
                ' receives the underlying value rather than the script wrapper; any other value is
                ' passed unchanged.
                If TypeOf relativeObject Is Result Then relativeObject = CType(relativeObject, Result).AnyVal
                Dim theStuff As Object = accessor.prev.result.Obj
                Dim theStuff1 As Object = theStuff.Duplicate(relativeObject)
                accessor.result = PhotoshopArtLayerType.Result(theStuff1)
            ElseIf accessor.Has2Params Then
                Dim relativeObject As Object = accessor.param1
                If TypeOf relativeObject Is Result Then relativeObject = CType(relativeObject, Result).AnyVal
                ' The insertion location arrives as text and goes through UndoubleQuotes and then
                ' Integer.Parse, so it must then read as a whole number such as "2", or Parse
                ' throws a FormatException before Duplicate runs.
                Dim insertionLocation As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
                Dim theStuff As Object = accessor.prev.result.Obj
                Dim theStuff1 As Object = theStuff.Duplicate(relativeObject, Integer.Parse(insertionLocation))
                accessor.result = PhotoshopArtLayerType.Result(theStuff1)
            End If
            ' The accessor is marked resolved after whichever branch ran, and the caller gets back
            ' the same object stored in accessor.result.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Duplicates a channel, passing the single TargetDocument parameter to Duplicate.
    ''' </summary>
    Public class action_channel_duplicate
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("channel", attributes, PhotoshopChannelType.Id, PhotoshopChannelType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopChannelType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' param1 goes through CStr and UndoubleQuotes, so the target document reaches
            ' Duplicate as a string.
            Dim targetDocument As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim theStuff As Object = accessor.prev.result.Obj
            Dim theStuff1 As Object = theStuff.Duplicate(targetDocument)
            accessor.result = PhotoshopChannelType.Result(theStuff1)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Duplicates a document using the Name and MergeLayersOnly parameters in that order.
    ''' </summary>
    Public class action_document_duplicate
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopDocumentType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim name As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            ' MergeLayersOnly is passed to Duplicate as text; it is not converted to a Boolean
            ' here.
            Dim mergeLayersOnly As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
            Dim theStuff As Object = accessor.prev.result.Obj
            Dim theStuff1 As Object = theStuff.Duplicate(name, mergeLayersOnly)
            accessor.result = PhotoshopDocumentType.Result(theStuff1)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Unlike the art layer action, both parameters are passed as strings, the relative object is
    ''' not unwrapped from a Result, and the copy is wrapped as a general object.
    ''' </summary>
    Public class action_layerset_duplicate
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The declared result type is ObjectType, matching the ObjectType.Result wrap in
            ' Execute.
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim relativeObject As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim insertionLocation As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
            Dim theStuff As Object = accessor.prev.result.Obj
            Dim theStuff1 As Object = theStuff.Duplicate(relativeObject, insertionLocation)
            accessor.result = ObjectType.Result(theStuff1)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Duplicates a path item under the name given as the single parameter.
    ''' </summary>
    Public class action_pathitem_duplicate
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, PhotoshopPathItemType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The name reaches Duplicate as param1 after CStr and UndoubleQuotes.
            Dim name As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim theStuff As Object = accessor.prev.result.Obj
            Dim theStuff1 As Object = theStuff.Duplicate(name)
            accessor.result = PhotoshopPathItemType.Result(theStuff1)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Each action is created with attribute value 0, given its named parameters in the order its
    ''' Execute reads param1 then param2, and appended to the inherited _actions list.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim theAction As ElementResolverAction
        Dim theParameter As ElementResolverParameter


        theAction = new action_artlayer_duplicate(0)
        With theAction
            ' The art layer action declares two parameters, while its Execute also accepts zero or
            ' one and picks the Duplicate overload by count.
            theParameter = new ElementResolverParameter("RelativeObject", ObjectType.Id, False)
            .Add(theParameter)
            theParameter = new ElementResolverParameter("InsertionLocation", ObjectType.Id, False)
            .Add(theParameter)

        End With
        _actions.Add(theAction)
        theAction = new action_channel_duplicate(0)
        With theAction
            theParameter = new ElementResolverParameter("TargetDocument", ObjectType.Id, False)
            .Add(theParameter)

        End With
        _actions.Add(theAction)
        theAction = new action_document_duplicate(0)
        With theAction
            theParameter = new ElementResolverParameter("Name", ObjectType.Id, False)
            .Add(theParameter)
            theParameter = new ElementResolverParameter("MergeLayersOnly", ObjectType.Id, False)
            .Add(theParameter)

        End With
        _actions.Add(theAction)
        theAction = new action_layerset_duplicate(0)
        With theAction
            theParameter = new ElementResolverParameter("RelativeObject", ObjectType.Id, False)
            .Add(theParameter)
            theParameter = new ElementResolverParameter("InsertionLocation", ObjectType.Id, False)
            .Add(theParameter)

        End With
        _actions.Add(theAction)
        theAction = new action_pathitem_duplicate(0)
        With theAction
            theParameter = new ElementResolverParameter("Name", ObjectType.Id, False)
            .Add(theParameter)

        End With
        _actions.Add(theAction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Duplicate"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Comma-separated list of the five subject type ids, one per nested action, each
            ' mirrored by that action's CanHandle check.
            Return PhotoshopArtLayerType.Id & "," & _
                   PhotoshopChannelType.Id & "," & _
                   PhotoshopDocumentType.Id & "," & _
                   PhotoshopLayerSetType.Id & "," & _
                   PhotoshopPathItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Comma-separated result type ids; ObjectType covers the layer set copy, which is
            ' wrapped as a general object.
            Return ObjectType.Id & "," & _
                   PhotoshopChannelType.Id & "," & _
                   PhotoshopDocumentType.Id & "," & _
                   PhotoshopPathItemType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Fixed identifier, also returned through TypeId.
            Return "photoshop.duplicate"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "duplicate"
        End Get
    End Property

End Class
