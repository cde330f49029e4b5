' Exposes the profile inclusion policy of PDF save options as a script element that yields a
' Boolean. InitializeMetadata registers one action with no parameters. CanHandle accepts only a
' previous result with the PDF save options type id. Execute reads ProfileInclusionPolicy from
' that result's wrapped object and stores it as a Boolean result on the accessor.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

' PDFSaveOptions.ProfileInclusionPolicy
' profileinclusionpolicy - Whether the output intent profile should be discarded or not.
'
' ===========================================================================================================
'
' member of Type PDFSaveOptions
<Export(GetType(IElementResolver))>
Public Class ProfileInclusionPolicyResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' ResolverActionAttributes.None is passed, and no parameters are added to this action.
		Dim a_pdfsaveoptions_profileinclusionpolicy As New action_pdfsaveoptions_profileinclusionpolicy(ResolverActionAttributes.None)
		_actions.Add(a_pdfsaveoptions_profileinclusionpolicy)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "ProfileInclusionPolicy"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPDFSaveOptionsType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property
	Public Overloads Shared ReadOnly Property Id As String
		Get
			Return "photoshop.profileinclusionpolicy"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "profileinclusionpolicy"
		End Get
	End Property


	Public Class action_pdfsaveoptions_profileinclusionpolicy
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' The check compares the whole type id string, so only PDF save options results reach
			' Execute.
			If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim unosource = accessor.prev.result.Obj


			' The value is read from the object that the previous element produced.
			Dim result = unosource.ProfileInclusionPolicy

			' It is wrapped by BooleanType.Result without the CStr conversion that the string
			' resolvers use.
			accessor.result = BooleanType.Result(result)
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class


End Class
