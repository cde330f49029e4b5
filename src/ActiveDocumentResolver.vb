' Gets or sets the application's active document for scripts. The one action accepts only a
' previous element whose result is an application. It then branches on whether the accessor is
' assigning a value. A read wraps the late-bound ActiveDocument value in a document result. A
' write assigns the supplied value to ActiveDocument and returns that same value wrapped as a
' document.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ActiveDocumentResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim act_app_activedocument = New action_application_activedocument(ResolverActionAttributes.None)
		_actions.Add(act_app_activedocument)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "ActiveDocument"
		End Get
	End Property

       Public Overrides ReadOnly Property SubjectTypeIds As String
           Get
               Return PhotoshopApplicationType.Id
           End Get
       End Property
       Public Overrides ReadOnly Property ResultTypeIds As String
           Get
               Return PhotoshopDocumentType.Id
           End Get
       End Property

       Public Shared ReadOnly Property Id As String
           Get
               Return "photoshop.activedocument"
           End Get
       End Property

       Public Overrides ReadOnly Property TypeId As String
           Get
               Return Id
           End Get
       End Property

       Public Overrides ReadOnly Property ImageKeys As String
           Get
               Return "activedocument"
           End Get
       End Property

       Class action_application_activedocument
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
               MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopDocumentType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
               If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then Return True
			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			If accessor.isSettingValue Then
				' AnyVal gives the assigned value without a type, and it goes straight to the
				' late-bound setter, which decides whether the value is acceptable.
				Dim doc As Object = accessor.value.AnyVal
				Dim app As Object = accessor.prev.result.Obj
				app.ActiveDocument = doc
                   ' The result is the value that was passed in, not a new read of ActiveDocument
                   ' after the assignment.
                   accessor.result = PhotoshopDocumentType.Result(doc)
				accessor.resolved = True
				Return accessor.result
			Else
				Dim app As Object = accessor.prev.result.Obj
				' This is a late-bound read of the application's current active document, and it
				' runs when the accessor is not assigning a value.
				Dim doc = app.ActiveDocument
                   accessor.result = PhotoshopDocumentType.Result(doc)
				accessor.resolved = True
				Return accessor.result
			End If
		End Function
	End Class
End Class
