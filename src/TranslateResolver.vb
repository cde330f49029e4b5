' Shifts an art layer, a layer set or a selection by DeltaX and DeltaY offsets and passes the same
' subject on for chaining. InitializeMetadata builds three nested actions, one per subject type,
' and gives each its own pair of parameter declarations before adding it to _actions. Each
' action's CanHandle matches the previous result's type id to its subject. Its Execute parses the
' two quoted offsets with the invariant culture, calls Translate on the wrapped object by late
' binding, and reuses the previous result as its own. The three Execute bodies are identical, so
' any change to parsing has to be repeated in each.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class TranslateResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_artlayer_translate(ResolverActionAttributes.None)

        ' DeltaX is declared first and DeltaY second, matching Execute's use of param1 for X and
        ' param2 for Y. The same order is repeated for the other two actions below.
        Dim parameter As New ElementResolverParameter("DeltaX", ObjectType.Id, False)
        action.Add(parameter)

        parameter = New ElementResolverParameter("DeltaY", ObjectType.Id, False)
        action.Add(parameter)

        _actions.Add(action)

        ' Each action receives newly constructed parameter objects rather than the ones above. The
        ' variable parameter is reassigned for every Add, so no single parameter instance is
        ' shared between actions.
        Dim layerSetAction As New action_layerset_translate(ResolverActionAttributes.None)

        parameter = New ElementResolverParameter("DeltaX", ObjectType.Id, False)
        layerSetAction.Add(parameter)

        parameter = New ElementResolverParameter("DeltaY", ObjectType.Id, False)
        layerSetAction.Add(parameter)

        _actions.Add(layerSetAction)

        ' The selection action's name and subject id are also used by TranslateBoundaryResolver's
        ' action, but here the wrapped selection's Translate member is called instead.
        Dim selectionAction As New action_selection_translate(ResolverActionAttributes.None)

        parameter = New ElementResolverParameter("DeltaX", ObjectType.Id, False)
        selectionAction.Add(parameter)

        parameter = New ElementResolverParameter("DeltaY", ObjectType.Id, False)
        selectionAction.Add(parameter)

        _actions.Add(selectionAction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Translate"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Three ids are joined with commas, in the same order as the actions registered in
            ' InitializeMetadata, one id per action.
            Return PhotoshopArtLayerType.Id & "," &
                   PhotoshopLayerSetType.Id & "," &
                   PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' SubjectType is the declared result because each action returns its input subject, so
            ' the result type depends on which of the three subjects came in.
            Return SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.translate"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "translate"
        End Get
    End Property

    Public Class action_artlayer_translate
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, SubjectType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Offsets arrive as text. Quotes are stripped, and Double.Parse then applies the
            ' invariant culture, so "1.5" is 1.5 on every machine.
            ' Text that is not a number throws FormatException before anything moves.
            Dim x As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim y As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim xx As Object = accessor.prev.result.Obj
            ' Both offsets are parsed before the late-bound Translate call. For example, param1
            ' "5" and param2 "-3" call Translate(5.0, -3.0). A wrapped object without Translate
            ' throws MissingMemberException.
            xx.Translate(Double.Parse(x, CultureInfo.InvariantCulture), Double.Parse(y, CultureInfo.InvariantCulture))

            ' Reusing the previous result keeps its type id, so an art layer stays an art layer
            ' for the next step in the chain.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_layerset_translate
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, SubjectType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The same quote stripping and invariant parsing is used as in the art-layer action,
            ' so "2.5" means 2.5 whatever the machine's decimal separator.
            Dim x As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim y As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim xx As Object = accessor.prev.result.Obj
            ' This is a late-bound call on the layer set. An unparsable offset throws
            ' FormatException before the call, leaving the set unmoved.
            xx.Translate(Double.Parse(x, CultureInfo.InvariantCulture), Double.Parse(y, CultureInfo.InvariantCulture))

            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_selection_translate
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' This parsing repeats the other two actions. The result becomes the selection object
            ' that came in, now translated.
            Dim x As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim y As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim xx As Object = accessor.prev.result.Obj
            xx.Translate(Double.Parse(x, CultureInfo.InvariantCulture), Double.Parse(y, CultureInfo.InvariantCulture))

            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
