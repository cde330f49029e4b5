' Exports a resolver, discoverable through MEF as IElementResolver, that turns a text item into
' its MinimumGlyphScaling value, wrapped as a double result. InitializeMetadata builds the one
' nested action and adds it to _actions. CanHandle accepts a step only when the previous step
' produced the text item type id. Execute then reads the property from that result's object.
' Execute stores the wrapped value on the accessor and sets resolved to True before returning the
' same value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class MinimumGlyphScalingResolver
    Inherits AbstractPhotoshopResolver

    'textitem

    Public Shadows Class action_textitem_minimumglyphscaling
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is a text item and the result is a double, the same pair reported by
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sub_obj = accessor.prev.result.Obj
            ' Execute does not test the type again; it relies on the type id check in CanHandle.
            Dim sub_result = sub_obj.MinimumGlyphScaling
            accessor.result = DoubleType.Result(sub_result)
            ' Resolved is set only after result has been assigned the wrapped double.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()

        'textitem
        Dim action_textitem_minimumglyphscaling = New action_textitem_minimumglyphscaling(0)
        _actions.Add(action_textitem_minimumglyphscaling)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MinimumGlyphScaling"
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
            Return "photoshop.minimumglyphscaling"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "minimumglyphscaling"
        End Get
    End Property

End Class
