' Resolves a text item's Justification into a PhotoshopPsJustificationType result, through a
' MEF-exported resolver with one registered action. CanHandle accepts the step only when the
' previous result carries the text-item type id. Execute reads Justification from that result's
' object and wraps it with the justification type's Result helper. It then stores the wrapped
' value on the accessor, flags it resolved and returns it.
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'<summary>
' Justification
'</summary>
<Export(GetType(IElementResolver))>
Public Class JustificationResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As ElementResolverAction
        ' There is one action, for text items, which is the only subject listed in SubjectTypeIds.
        action = New action_textitem_justification(0)
        _actions.add(action)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Justification"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsJustificationType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.justification"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "justification"
        End Get
    End Property

    Public Class action_textitem_justification
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The constructor passes the same subject and result ids that CanHandle tests and
            ' Execute produces, so the registered metadata matches the actual behaviour.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsJustificationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim textitem = accessor.prev.result.Obj
            Dim justification = textitem.Justification
            ' The raw value is handed unchanged to PhotoshopPsJustificationType.Result, so it is
            ' tagged with the result id declared in ResultTypeIds.
            accessor.result = PhotoshopPsJustificationType.Result(justification)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
