' Reads the Lossy setting of a save-for-web export options object and returns it as an integer.
' The resolver is exported through MEF and fills its inherited _actions list with one action. That
' action checks that the previous result in the accessor carries the export-options type id. On a
' match it reads Lossy by late binding, wraps the value with IntegerType.Result, assigns it to the
' accessor and sets resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LossyResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_exportoptionssaveforweb_lossy As action_exportoptionssaveforweb_lossy = Nothing

		'ExportOptionsSaveForWeb.Lossy
		action_exportoptionssaveforweb_lossy = New action_exportoptionssaveforweb_lossy(0)
		Me._actions.add(action_exportoptionssaveforweb_lossy)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Lossy"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopExportOptionsSaveForWebType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.lossy"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "lossy"
	    End Get
	End Property


	Public Class action_exportoptionssaveforweb_lossy
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, IntegerType.Id)
		End Sub

		''' <summary>
		''' Any subject whose type id differs from the save-for-web export options id is declined,
		''' and Execute is then not reached through this check.
		''' </summary>
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
				Return True
			Else
				Return False
			End If
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim value As Object = obj.Lossy
			' No conversion happens here. The raw late-bound value is handed to
			' IntegerType.Result, which decides how to treat it.
			accessor.result = IntegerType.Result(value)
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopExportOptionsSaveForWebType Lossy
