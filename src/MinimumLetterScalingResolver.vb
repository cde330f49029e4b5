' Exports, through MEF as an IElementResolver, a resolver that reads MinimumLetterScaling from a
' text item and returns it as a double result. It is built the same way as the glyph and word
' scaling resolvers: one nested action is created in InitializeMetadata and added to _actions. The
' action's CanHandle matches on the type id of the previous step's result. Execute reads the
' property from that result's object, wraps it with DoubleType.Result, and marks the accessor
' resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class MinimumLetterScalingResolver
    Inherits AbstractPhotoshopResolver

    'textitem

    Public Shadows Class action_textitem_minimumletterscaling
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The first argument is the subject label, followed by the attributes and the subject
            ' and result type ids that the resolver's properties also report.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sub_obj = accessor.prev.result.Obj
            ' Reads from the object held by the previous result, which CanHandle has limited to
            ' the text item type id.
            Dim sub_result = sub_obj.MinimumLetterScaling
            accessor.result = DoubleType.Result(sub_result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()

        'textitem
        Dim action_textitem_minimumletterscaling = New action_textitem_minimumletterscaling(0)
        ' Zero is passed as the ResolverActionAttributes value.
        _actions.Add(action_textitem_minimumletterscaling)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MinimumLetterScaling"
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
            Return "photoshop.minimumletterscaling"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "minimumletterscaling"
        End Get
    End Property

End Class
