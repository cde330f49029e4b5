' Registers a Photoshop "Move" resolver, exported through MEF as an IElementResolver, that
' relocates an art layer, a color sampler or a layer set. InitializeMetadata builds one nested
' action for each of these subject types and attaches its named parameters, and SubjectTypeIds
' joins those same three types with commas. At run time, each action's CanHandle selects it by the
' type of the previous step's result. Execute then calls Move on that result's underlying object
' and hands the same subject back as the result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class MoveResolver
	Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Parameter order matters because each action reads its first parameter as param1 and its
	''' second as param2. Art layers and layer sets take RelativeObject then InsertionLocation,
	''' while color samplers take only Position.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()
		Dim action1 As New action_artlayer_move(ResolverActionAttributes.None)
		Dim param1 As New ElementResolverParameter("RelativeObject", ObjectType.Id, False)
		action1.Add(param1)
		Dim param2 As New ElementResolverParameter("InsertionLocation", PhotoshopPsElementPlacementType.Id, False)
		action1.Add(param2)
		_actions.Add(action1)
		Dim action2 As New action_colorsampler_move(ResolverActionAttributes.None)
		Dim param3 As New ElementResolverParameter("Position", ObjectType.Id, False)
		action2.Add(param3)
		_actions.Add(action2)
		Dim action3 As New action_layerset_move(ResolverActionAttributes.None)
		Dim param4 As New ElementResolverParameter("RelativeObject", ObjectType.Id, False)
		action3.Add(param4)
		Dim param5 As New ElementResolverParameter("InsertionLocation", PhotoshopPsElementPlacementType.Id, False)
		action3.Add(param5)
		_actions.Add(action3)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Move"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			' Has one entry for each action built in InitializeMetadata, joined with commas and no
			' spaces.
			Return PhotoshopArtLayerType.Id & "," & PhotoshopColorSamplerType.Id & "," & PhotoshopLayerSetType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return EmptyType.Id
		End Get
	End Property

	''' <summary>
	''' Shared so the id can be read without an instance; TypeId returns the same value.
	''' </summary>
	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.move"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "move"
		End Get
	End Property


	Public Class action_artlayer_move
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Chosen only when the preceding step produced an art layer; the color sampler and
			' layer set actions apply the same test for their own types.
			If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
				Return True
			Else
				Return False
			End If
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim relativeObject As Object = accessor.param1
			' A parameter may arrive wrapped in a Result, so unwrapping to AnyVal gives Move the
			' raw object instead of the wrapper.
			If (TypeOf (relativeObject) Is Result) Then
				relativeObject = DirectCast(relativeObject, Result).AnyVal
			End If
			Dim insertionLocationHint As String = ScriptUtils.UndoubleQuotes(accessor.param2)

			'Entry point to Photoshop
			Dim parent = accessor.prev.result.Obj
			' Once the quotes are removed, the hint must be base-10 integer text; for example, "1"
			' becomes 1. Anything else makes Integer.Parse throw FormatException, and values
			' beyond the Int32 range throw OverflowException, both before Move is called.
			parent.Move(relativeObject, Integer.Parse(insertionLocationHint))
			' The moved subject itself is passed on as the result, and the accessor is marked
			' resolved.
			accessor.result = accessor.prev.result
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class
	Public Class action_colorsampler_move
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("colorsampler", attributes, PhotoshopColorSamplerType.Id, EmptyType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If (accessor.prev.result.TypeId = PhotoshopColorSamplerType.Id) Then
				Return True
			Else
				Return False
			End If
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim position As Object = accessor.param1
			If (TypeOf (position) Is Result) Then
				position = DirectCast(position, Result).AnyVal
			End If

			'Entry point to Photoshop
			Dim parent = accessor.prev.result.Obj
			' Color samplers take a single position argument, with no relative object or insertion
			' hint.
			parent.Move(position)
			accessor.result = accessor.prev.result
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class
	Public Class action_layerset_move
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, EmptyType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If (accessor.prev.result.TypeId = PhotoshopLayerSetType.Id) Then
				Return True
			Else
				Return False
			End If
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim relativeObject As Object = accessor.param1
			If (TypeOf (relativeObject) Is Result) Then
				relativeObject = DirectCast(relativeObject, Result).AnyVal
			End If
			Dim insertionLocationHint As String = ScriptUtils.UndoubleQuotes(accessor.param2)

			'Entry point to Photoshop
			Dim parent = accessor.prev.result.Obj
			parent.Move(relativeObject, Integer.Parse(insertionLocationHint))
			accessor.result = accessor.prev.result
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class
End Class
