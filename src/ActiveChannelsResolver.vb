' Returns a document's active channels to scripts. The resolver declares a document as its subject
' and a generic object as its result. Its one action checks that the previous element in the chain
' produced a document. Execute reads the ActiveChannels property through late binding and wraps
' the raw value as an ObjectType result, without converting it to a typed collection.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ActiveChannelsResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
	    Dim act_document_activechannels = New action_document_activechannels(ResolverActionAttributes.None)
		_actions.Add(act_document_activechannels)
	End Sub

       Public Overrides ReadOnly Property Name As String
           Get
               Return "ActiveChannels"
           End Get
       End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
               Return PhotoshopDocumentType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return ObjectType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.activechannels"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

       Public Overrides ReadOnly Property ImageKeys As String
           Get
               Return "activechannels"
           End Get
       End Property

	Class action_document_activechannels
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, ObjectType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' A previous element is required. The match is on that element's result TypeId, so
			' only a document-typed predecessor is accepted.
			If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then Return True
			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			' This read is late-bound, so a subject object without this member raises
			' MissingMemberException at run time. The property is read whether or not the accessor
			' is setting a value.
			Dim val = obj.ActiveChannels
			accessor.result = ObjectType.Result(val)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
