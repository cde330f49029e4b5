' Lets a script print a document by calling PrintOut on it with five arguments. InitializeMetadata
' declares those five as parameters of one action, in the order they are passed. CanHandle admits
' only a previous result with the document type id. Execute converts each argument to a string,
' calls PrintOut on the wrapped document, and stores an empty result, since the call returns
' nothing.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

' Document.PrintOut
' Sends the active document to the printer.
'   Parameters
'       PostScriptEncoding - Type: string
'       SourceSpace - Type: string
'       PrintSpace - Type: string
'       Intent - Type: string
'       BlackPointCompensation - Type: string
'   Returns
'       void
' ===========================================================================================================
'
' member of Type Document
<Export(GetType(IElementResolver))>
Public Class PrintOutResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim a_document_printout As New action_document_printout(ResolverActionAttributes.None)

		' All five parameters are declared with ObjectType.Id, even though Execute treats each one
		' as a string.
		Dim parameter_PostScriptEncoding As New ElementResolverParameter("PostScriptEncoding", ObjectType.Id, False)
		a_document_printout.Add(parameter_PostScriptEncoding)
		Dim parameter_SourceSpace As New ElementResolverParameter("SourceSpace", ObjectType.Id, False)
		a_document_printout.Add(parameter_SourceSpace)
		Dim parameter_PrintSpace As New ElementResolverParameter("PrintSpace", ObjectType.Id, False)
		a_document_printout.Add(parameter_PrintSpace)
		Dim parameter_Intent As New ElementResolverParameter("Intent", ObjectType.Id, False)
		a_document_printout.Add(parameter_Intent)
		Dim parameter_BlackPointCompensation As New ElementResolverParameter("BlackPointCompensation", ObjectType.Id, False)
		a_document_printout.Add(parameter_BlackPointCompensation)

		' The action is added only after all its parameters, so it is registered with the full
		' list of five.
		_actions.Add(a_document_printout)

	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PrintOut"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopDocumentType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return EmptyType.Id
		End Get
	End Property
	Public Overloads Shared ReadOnly Property Id As String
		Get
			Return "photoshop.printout"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "printout"
		End Get
	End Property


	Public Class action_document_printout
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			' param1 through param5 follow the order the parameters were added in
			' InitializeMetadata; each value is converted with CStr and then passed through
			' ScriptUtils.UndoubleQuotes.
			Dim PostScriptEncoding = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
			Dim SourceSpace = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
			Dim PrintSpace = ScriptUtils.UndoubleQuotes(CStr(accessor.param3))
			Dim Intent = ScriptUtils.UndoubleQuotes(CStr(accessor.param4))
			Dim BlackPointCompensation = ScriptUtils.UndoubleQuotes(CStr(accessor.param5))

			Dim unosource = accessor.prev.result.Obj


			' The five strings go to PrintOut positionally, so reordering the parameter
			' declarations would change which value lands in which argument.
			unosource.PrintOut(PostScriptEncoding, SourceSpace, PrintSpace, Intent, BlackPointCompensation)

			' The result is EmptyType, which matches ResultTypeIds, so no value from the document
			' is passed on to the next element.
			accessor.result = EmptyType.Result()
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class


End Class
