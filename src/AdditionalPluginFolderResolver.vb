' Reads the additional plug-in folder setting from a preferences element and returns it as a
' string. The resolver's subject is the preferences type and its result is the string type. Its
' one action requires the previous element to be preferences. Execute reads AdditionalPluginFolder
' through late binding and converts it with CStr before wrapping it as a StringType result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class AdditionalPluginFolderResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
	    Dim act_preferences_additionalpluginfolder = New action_preferences_additionalpluginfolder(ResolverActionAttributes.None)
		_actions.Add(act_preferences_additionalpluginfolder)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "AdditionalPluginFolder"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
               Return PhotoshopPreferencesType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return StringType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.additionalpluginfolder"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

       Public Overrides ReadOnly Property ImageKeys As String
           Get
               Return "additionalpluginfolder"
           End Get
       End Property

       Class action_preferences_additionalpluginfolder
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
               MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, StringType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' The match is on the previous result's TypeId, so this step accepts only a
			' preferences element in front of it.
			If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then Return True
			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim val = obj.AdditionalPluginFolder
			' CStr converts the untyped late-bound value, and a value that cannot be converted
			' raises InvalidCastException here instead of producing a result.
			accessor.result = StringType.Result(CStr(val))
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
