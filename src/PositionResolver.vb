' Registers a resolver for the Position element on four Photoshop subject types: color samplers,
' count items, layer comps and text items. InitializeMetadata adds one action per subject type.
' During evaluation, each action's CanHandle compares the type id of the previous step's result
' with its own subject type. Execute then reads Position from the object that result wraps and
' stores the wrapped value on the accessor, where the next step reads it through prev.result. Only
' the text item action can also assign the property.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The MEF Export attribute publishes this class under the IElementResolver contract, so a
''' composition container can find it without a direct reference.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PositionResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Adds one action for each subject type listed in SubjectTypeIds, so a new subject type needs
    ''' both an id there and an action here.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_colorsampler_position(0))
        _actions.Add(New action_countitem_position(0))
        _actions.Add(New action_layercomp_position(0))
        _actions.Add(New action_textitem_position(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Position"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Comma-joined ids of the four subject types, one for each registered action.
            Return PhotoshopColorSamplerType.Id + "," + PhotoshopCountItemType.Id + "," + PhotoshopLayerCompType.Id + "," + PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Lists both object and boolean because three actions wrap their result with
            ' ObjectType and the layer comp action wraps its result with BooleanType.
            Return ObjectType.Id + "," + BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.position"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' The instance property returns the shared Id, so the same id is reachable with or
            ' without an instance.
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "position"
        End Get
    End Property

    'colorsampler -> object
    Public Class action_colorsampler_position
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("colorsampler", attributes, PhotoshopColorSamplerType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches on exact equality of the previous result's type id; any other id, even a
            ' related one, falls through to False.
            If accessor.prev.result.TypeId = PhotoshopColorSamplerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' Position is read from whatever object the previous step wrapped, and the value is
            ' wrapped again as an ObjectType result.
            Dim result = obj.Position
            accessor.result = ObjectType.Result(result)
            ' The result is both stored on the accessor and returned, so the caller can use either
            ' the return value or the accessor fields.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    'countitem -> object
    Public Class action_countitem_position
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("countitem", attributes, PhotoshopCountItemType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopCountItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim result = obj.Position
            accessor.result = ObjectType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    'layercomp -> boolean
    Public Class action_layercomp_position
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim result = obj.Position
            ' Wraps the value with BooleanType, which matches the boolean result type passed to
            ' this action's constructor.
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    'textitem -> object
    Public Class action_textitem_position
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' In the assignment branch, an incoming Result is unwrapped through AnyVal, so the
            ' property receives the raw value and not the wrapper object.
            If accessor.isSettingValue Then
                Dim value = accessor.value
                If TypeOf value Is Result Then
                    value = CType(value, Result).AnyVal
                End If
                Dim obj = accessor.prev.result.Obj
                obj.Position = value
                ' After a set, the accessor passes on the previous result (the text item itself)
                ' and not the assigned position, so a chained step still works on the text item.
                accessor.result = accessor.prev.result
            Else
                Dim obj = accessor.prev.result.Obj
                Dim result = obj.Position
                accessor.result = ObjectType.Result(result)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
