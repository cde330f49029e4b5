' Reads the Magenta component of a CMYK color and returns it as a double. The class is exported
' through MEF as an IElementResolver and places one nested action in its inherited _actions list.
' When the previous step of the accessor yields a CMYK color, the action reads Magenta from the
' wrapped object and stores the wrapped double on the accessor. It then sets resolved and returns
' the same value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class MagentaResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_cmykcolor_magenta As action_cmykcolor_magenta = Nothing

		'CMYKColor.Magenta
		action_cmykcolor_magenta = New action_cmykcolor_magenta(0)
		Me._actions.add(action_cmykcolor_magenta)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Magenta"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopCMYKColorType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return DoubleType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.magenta"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "magenta"
	    End Get
	End Property


	Public Class action_cmykcolor_magenta
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("cmykcolor", attributes, PhotoshopCMYKColorType.Id, DoubleType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only the CMYK color type id is accepted; a Lab or other color subject is declined.
			If accessor.prev.result.TypeId = PhotoshopCMYKColorType.Id Then
				Return True
			Else
				Return False
			End If
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim value As Object = obj.Magenta
			' DoubleType.Result receives the raw late-bound value without a cast.
			accessor.result = DoubleType.Result(value)
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopCMYKColorType Magenta
