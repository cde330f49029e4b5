' Exposes the color-management flag of EPS save options as a script element that yields a Boolean.
' InitializeMetadata registers one nested action, and the resolver's properties supply the name,
' id and the subject and result type ids that describe it. When the script runs, the action's
' CanHandle accepts the chain only when the previous element's result carries the EPS save options
' type id. Execute then reads the property from that result's wrapped object and stores the
' Boolean result on the accessor.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

' EPSSaveOptions.PSColorManagement
' pscolormanagement specifies that Photoshop manages the color or the output is device specific.
'
' ===========================================================================================================
'
' member of Type EPSSaveOptions
<Export(GetType(IElementResolver))>
Public Class PSColorManagementResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' The action declares no parameters, so Execute reads nothing from the accessor's param
		' slots.
		Dim a_epssaveoptions_pscolormanagement As New action_epssaveoptions_pscolormanagement(ResolverActionAttributes.None)
		_actions.Add(a_epssaveoptions_pscolormanagement)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PSColorManagement"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopEPSSaveOptionsType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property
	Public Overloads Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pscolormanagement"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "pscolormanagement"
		End Get
	End Property


	Public Class action_epssaveoptions_pscolormanagement
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("epssaveoptions", attributes, PhotoshopEPSSaveOptionsType.Id, BooleanType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' The match is on the exact type id string, so a result of any other type is refused
			' here before Execute can touch its object.
			If accessor.prev.result.TypeId = PhotoshopEPSSaveOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim unosource = accessor.prev.result.Obj


			Dim result = unosource.PSColorManagement

			' Marking the accessor resolved along with its result finishes this element; Execute
			' also returns that same stored object.
			accessor.result = BooleanType.Result(result)
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class


End Class
