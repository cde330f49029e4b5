' Exposes a document's current history state to scripts. It has the same structure as the history
' brush source resolver: a document subject, a history state result, and one action that requires
' the previous element to be a document. Execute gets ActiveHistoryState through late binding and
' wraps it with PhotoshopHistoryStateType, so later steps in the chain can treat it as a history
' state.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ActiveHistoryStateResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
	    Dim act_document_activehistorystate = New action_document_activehistorystate(ResolverActionAttributes.None)
		_actions.Add(act_document_activehistorystate)
	End Sub

       Public Overrides ReadOnly Property Name As String
           Get
               Return "ActiveHistoryState"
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
			Return "photoshop.activehistorystate"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

       Public Overrides ReadOnly Property ImageKeys As String
           Get
               Return "activehistorystate"
           End Get
       End Property

	Class action_document_activehistorystate
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopHistoryStateType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
               ' The previous result's type id is compared with the document id, and any other
               ' predecessor type makes this action decline.
               If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then Return True
               Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
               Dim obj As Object = accessor.prev.result.Obj
               ' The read happens for set requests too, because isSettingValue is not checked. A
               ' subject without this member fails at run time with MissingMemberException.
               Dim val = obj.ActiveHistoryState
               accessor.result = PhotoshopHistoryStateType.Result(val)
               accessor.resolved = True
               Return accessor.result
		End Function
	End Class
End Class
