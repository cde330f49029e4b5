' Calls MakeClippingPath on a path item from script and returns an empty result. MEF exports the
' class as an IElementResolver. InitializeMetadata builds one action and attaches a single
' parameter named Flatness to it before registering the action. Execute reads that argument
' through accessor.param1, converts it to a string and strips quotes with
' ScriptUtils.UndoubleQuotes. It then makes the late-bound call on the wrapped path item and
' stores EmptyType.Result on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class MakeClippingPathResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_pathitem_makeclippingpath As action_pathitem_makeclippingpath = Nothing
		Dim parameter As ElementResolverParameter = Nothing

		'PathItem.MakeClippingPath
		'func(Flatness as Variant)
		action_pathitem_makeclippingpath = New action_pathitem_makeclippingpath(0)
		' The parameter is declared with ObjectType.Id, so it is not typed here. Execute converts
		' it to a string itself.
		parameter = New ElementResolverParameter("Flatness", ObjectType.Id, False)
		action_pathitem_makeclippingpath.add(parameter)
		Me._actions.add(action_pathitem_makeclippingpath)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "MakeClippingPath"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPathItemType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			' EmptyType as the result id marks this as a call made for its effect, with no value
			' handed back to the script.
			Return EmptyType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.makeclippingpath"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "makeclippingpath"
	    End Get
	End Property


	Public Class action_pathitem_makeclippingpath
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then
				Return True
			Else
				Return False
			End If
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			' CStr runs before UndoubleQuotes. A param1 value that cannot convert throws
			' InvalidCastException before the path item is touched.
			Dim flatness As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
			Dim obj As Object = accessor.prev.result.Obj
			' This is a late-bound call on Object. If it throws, result and resolved keep their
			' earlier values.
			obj.MakeClippingPath(flatness)
			accessor.result = EmptyType.Result()
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopPathItemType MakeClippingPath
