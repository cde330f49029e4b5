' Exposes the application object's OpenDialog member as a generic ObjectType script result.
' InitializeMetadata registers one nested action, which accepts an element only after a
' predecessor whose result TypeId is PhotoshopApplicationType.Id. Its Execute evaluates OpenDialog
' late-bound with no arguments and wraps whatever comes back. The class is exported to MEF as an
' IElementResolver.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class OpenDialogResolver
	Inherits AbstractPhotoshopResolver

	Class action_application_opendialog
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("application", attributes, PhotoshopApplicationType.Id, ObjectType.Id)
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
			' OpenDialog is called as a parameterless late-bound member on an Object. No
			' parameters are registered for this action, so none are read from the accessor.
			' Whatever the call returns is passed unchanged to ObjectType.Result.
			Dim result As Object = obj.OpenDialog
			accessor.result = ObjectType.Result(result)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		Dim action_application_opendialog As action_application_opendialog = New action_application_opendialog(ResolverActionAttributes.None)
		_actions.Add(action_application_opendialog)
	End Sub
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "OpenDialog"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopApplicationType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return ObjectType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.opendialog"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
           Get
               Return Id
           End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "opendialog"
		End Get
	End Property
End Class
