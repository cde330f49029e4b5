' Exports, through MEF as an IElementResolver, a resolver that reads MinimumWordScaling from a
' text item and returns it as a double result. InitializeMetadata creates the single nested action
' and registers it in _actions. A step is accepted by CanHandle only when the previous step's
' result has the text item type id. Execute reads the property from that previous result's object,
' stores the wrapped value on the accessor, and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class MinimumWordScalingResolver
    Inherits AbstractPhotoshopResolver

    'textitem

    Public Shadows Class action_textitem_minimumwordscaling
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The type ids given here must stay in step with SubjectTypeIds and ResultTypeIds
            ' below.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sub_obj = accessor.prev.result.Obj
            ' The value is taken from the previous step's object and not from the current
            ' accessor.
            Dim sub_result = sub_obj.MinimumWordScaling
            ' Wrapping with DoubleType.Result gives the value the double type id that
            ' ResultTypeIds declares.
            accessor.result = DoubleType.Result(sub_result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()

        'textitem
        Dim action_textitem_minimumwordscaling = New action_textitem_minimumwordscaling(0)
        ' Zero is passed as the ResolverActionAttributes value.
        _actions.Add(action_textitem_minimumwordscaling)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MinimumWordScaling"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.minimumwordscaling"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "minimumwordscaling"
        End Get
    End Property

End Class
