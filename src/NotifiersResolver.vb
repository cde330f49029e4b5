' Resolves the Notifiers member of an application object into a script value typed as
' PhotoshopNotifiersType, so further elements can be chained onto the returned object. MEF
' discovers the class through its IElementResolver export, and InitializeMetadata registers the
' single nested action. That action's CanHandle gates on the predecessor's TypeId. Its Execute
' performs the late-bound read and wraps whatever object comes back.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class NotifiersResolver
	Inherits AbstractPhotoshopResolver

	Class action_application_notifiers
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopNotifiersType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			'accessor.prev.result.ResultTypeID must be PhotoshopApplicationType.Id
			If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
				Return True
			End If
			Return False
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim result As Object = obj.Notifiers
			' The result is wrapped with PhotoshopNotifiersType rather than a primitive type. This
			' gives it a TypeId that resolvers whose CanHandle tests for PhotoshopNotifiersType.Id
			' can accept as their predecessor.
			accessor.result = PhotoshopNotifiersType.Result(result)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		Dim accessor As action_application_notifiers = New action_application_notifiers(ResolverActionAttributes.None)
		_actions.Add(accessor)
	End Sub
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Notifiers"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopApplicationType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopNotifiersType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.notifiers"
		End Get
	End Property

	''' <summary>
	''' Returning the shared Id means a lookup by class and a lookup by instance yield the same
	''' identifier.
	''' </summary>
	Public Overrides ReadOnly Property TypeId() As String
           Get
               Return Id
           End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "notifiers"
		End Get
	End Property
End Class
