' Exposes a document's active history brush source as a history state element. The resolver
' declares a document as its subject and a history state as its result, and its one registered
' action carries the same ids. CanHandle accepts the step only when the previous element produced
' a document. Execute reads ActiveHistoryBrushSource from that document through late binding and
' wraps it as a history state result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ActiveHistoryBrushSourceResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
	    Dim act_document_activehistorybrushsource = New action_document_activehistorybrushsource(ResolverActionAttributes.None)
		_actions.Add(act_document_activehistorybrushsource)
	End Sub

       Public Overrides ReadOnly Property Name As String
           Get
               Return "ActiveHistoryBrushSource"
           End Get
       End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
               Return PhotoshopDocumentType.Id
		End Get
	End Property

       Public Overrides ReadOnly Property ResultTypeIds As String
           Get
               Return PhotoshopHistoryStateType.Id
           End Get
       End Property

       Public Shared ReadOnly Property Id As String
           Get
               Return "photoshop.activehistorybrushsource"
           End Get
       End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

       Public Overrides ReadOnly Property ImageKeys As String
           Get
               Return "activehistorybrushsource"
           End Get
       End Property

	Class action_document_activehistorybrushsource
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The action uses the same subject and result ids as the resolver's SubjectTypeIds and
			' ResultTypeIds, so the action matches the resolver's declared types.
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopHistoryStateType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
               If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then Return True
               Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
               Dim obj As Object = accessor.prev.result.Obj
               ' The value is read even when the accessor is setting a value. Because the call is
               ' late-bound, a missing member raises MissingMemberException.
               Dim val = obj.ActiveHistoryBrushSource
               accessor.result = PhotoshopHistoryStateType.Result(val)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
