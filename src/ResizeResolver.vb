' Exposes one script resolver named Resize that scales three kinds of Photoshop elements: art
' layers, layer sets and selections. InitializeMetadata registers one action per kind, each
' declaring the same Horizontal, Vertical and Anchor parameters. Each action's CanHandle claims
' only calls whose previous result has that action's own type id. Execute parses the three
' arguments, calls Resize on the underlying object, and returns the subject element as the result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class ResizeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'resize(horizontal as String, vertical as String, anchor as String)
        Dim action As New action_artlayer_resize(Nothing)
        ' Parameter order must match Execute, which reads param1 as horizontal, param2 as vertical
        ' and param3 as anchor.
        Dim param as new ElementResolverParameter("Horizontal", ObjectType.Id)
        Dim param2 as new ElementResolverParameter("Vertical", ObjectType.Id)
        Dim param3 as new ElementResolverParameter("Anchor", ObjectType.Id)
        action.Add(param)
        action.Add(param2)
        action.Add(param3)
        Me._actions.Add(action)

        'resize(horizontal as String, vertical as String, anchor as String)
        Dim action2 As New action_layerset_resize(Nothing)
        ' The layer set action gets its own parameter objects rather than sharing the art layer
        ' ones; names and order are the same.
        Dim param4 as new ElementResolverParameter("Horizontal", ObjectType.Id)
        Dim param5 as new ElementResolverParameter("Vertical", ObjectType.Id)
        Dim param6 as new ElementResolverParameter("Anchor", ObjectType.Id)
        action2.Add(param4)
        action2.Add(param5)
        action2.Add(param6)
        Me._actions.Add(action2)

        'resize(horizontal as String, vertical as String, anchor as String)
        Dim action3 As New action_selection_resize(Nothing)
        ' The same three parameters again for the selection action, in the same order.
        Dim param7 as new ElementResolverParameter("Horizontal", ObjectType.Id)
        Dim param8 as new ElementResolverParameter("Vertical", ObjectType.Id)
        Dim param9 as new ElementResolverParameter("Anchor", ObjectType.Id)
        action3.Add(param7)
        action3.Add(param8)
        action3.Add(param9)
        Me._actions.Add(action3)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Resize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Joined with commas into one string naming all three subject types, in the same order
            ' as the actions registered above.
            Return PhotoshopArtLayerType.Id & "," & PhotoshopLayerSetType.Id & "," & PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' EmptyType.Id is what the resolver advertises, while each Execute below returns the
            ' subject element it received.
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.resize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "resize"
        End Get
    End Property

    Public Class action_artlayer_resize
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a previous result typed as an art layer is accepted here; layer sets and
            ' selections return False and are claimed by their own actions.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Arguments are unquoted script text. Horizontal and vertical go through
            ' Double.Parse under the invariant culture and anchor through Integer.Parse. A
            ' non-numeric value, or a fractional anchor such as "1.5", throws instead of
            ' resizing.
            Dim p1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim p2 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
            Dim p3 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param3))
            Dim obj = accessor.prev.result.Obj
            ' For example, arguments "50", "50" and "1" become Resize(50.0, 50.0, 1); the values
            ' pass through with no range check here.
            obj.Resize(Double.Parse(p1, CultureInfo.InvariantCulture), Double.Parse(p2, CultureInfo.InvariantCulture), Integer.Parse(p3))

            ' The art layer itself stays the result, so a script can keep working on the same
            ' layer after resizing.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_layerset_resize
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim p1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim p2 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
            Dim p3 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param3))
            Dim obj = accessor.prev.result.Obj
            ' Same parsing as the art layer action: horizontal and vertical under the invariant
            ' culture, anchor as a whole number.
            obj.Resize(Double.Parse(p1, CultureInfo.InvariantCulture), Double.Parse(p2, CultureInfo.InvariantCulture), Integer.Parse(p3))

            ' Returning the layer set keeps it as the current element for the next call.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_selection_resize
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim p1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim p2 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
            Dim p3 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param3))
            Dim obj = accessor.prev.result.Obj
            ' All three parses run before Resize is called, so a malformed argument throws and
            ' leaves the selection untouched.
            obj.Resize(Double.Parse(p1, CultureInfo.InvariantCulture), Double.Parse(p2, CultureInfo.InvariantCulture), Integer.Parse(p3))

            ' The selection, not an empty value, becomes the result.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
