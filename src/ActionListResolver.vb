' Two MEF-exported resolvers let a script create new, empty COM helper objects: one creates an
' action list and the other an action reference. Each resolver declares its name, its subject type
' and its result type, and registers one nested action in InitializeMetadata. That action accepts
' only an accessor with no parameters. It creates the COM object by ProgID through late binding
' and wraps it in the matching result type. If creation fails, the accessor is resolved with
' Result.Null.
Imports cyrevan.script.common

''' <summary>
''' The resolver is exported under IElementResolver so that a MEF composition container can discover
''' it without a direct reference.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ActionListResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' The two attribute flags are combined with Or, so the one action is flagged for both
		' enumerate-element use and for-each-element use.
		Dim act_params = New action_params(ResolverActionAttributes.ForEnumerateElement Or ResolverActionAttributes.ForForEachElement)
		_actions.Add(act_params)
	End Sub

	Public Sub New()
		MyBase.New
		' The resolver itself gets the same combined flags as its action gets in
		' InitializeMetadata, so the two settings have to change together.
		MyBase.m_attributes = ResolverActionAttributes.ForEnumerateElement Or ResolverActionAttributes.ForForEachElement
	End Sub

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.actionlist"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property Name As String
		Get
			Return "ActionList"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
               Return PhotoshopActionListType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
               Return PhotoshopType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "method"
		End Get
	End Property

	Class action_params
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The action is named "noparam". Its subject and result type ids are the same as the
			' resolver's SubjectTypeIds and ResultTypeIds.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopActionListType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' The action claims only a call with zero parameters and declines any call that has
			' arguments.
			If accessor.Has0Params Then Return True
			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			If accessor.Has0Params Then
				Dim m_actionlist As Object = Nothing
				' An exception from CreateObject, for example when the ProgID is not registered,
				' or from wrapping the result is caught and discarded. Execution then goes on to
				' the Null check below.
				Try
					m_actionlist = CreateObject("Photoshop.ActionList")
                       accessor.result = PhotoshopActionListType.Result(m_actionlist)
					accessor.resolved = True
				Catch
				Finally
				End Try
			End If

			' If creation did not mark the accessor resolved, it is resolved here with
			' Result.Null, so the caller gets a result object instead of an exception.
			If Not accessor.resolved Then
				accessor.result = Result.Null
				accessor.resolved = True
			End If

			Return accessor.result
		End Function
	End Class
End Class


''' <summary>
''' This resolver has the same shape as ActionListResolver, but its no-parameter action creates an
''' action reference COM object and reports it under PhotoshopActionReferenceType.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ActionReferenceResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim act_params = New action_params(ResolverActionAttributes.ForEnumerateElement Or ResolverActionAttributes.ForForEachElement)
		_actions.Add(act_params)
	End Sub

	Public Sub New()
		MyBase.New
		MyBase.m_attributes = ResolverActionAttributes.ForEnumerateElement Or ResolverActionAttributes.ForForEachElement
	End Sub

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.actionreference"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property Name As String
		Get
			Return "ActionReference"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
               Return PhotoshopActionReferenceType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
               Return PhotoshopType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "method"
		End Get
	End Property

	Class action_params
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopActionReferenceType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then Return True
			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			If accessor.Has0Params Then
				Dim m_actionreference As Object = Nothing
				Try
					' The object is created by ProgID and held as Object, so its members are
					' looked up at run time.
					m_actionreference = CreateObject("Photoshop.ActionReference")
                       accessor.result = PhotoshopActionReferenceType.Result(m_actionreference)
					accessor.resolved = True
				Catch
				Finally
				End Try
			End If

			If Not accessor.resolved Then
				accessor.result = Result.Null
				accessor.resolved = True
			End If

			Return accessor.result
		End Function
	End Class
End Class
