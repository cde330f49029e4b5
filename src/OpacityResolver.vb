' Resolves the Opacity member on five subject types, each through its own nested action, and
' returns a Double or an Integer depending on the subject. InitializeMetadata registers all five
' actions in the inherited _actions list. Each action's CanHandle accepts only a predecessor whose
' result TypeId equals its own subject type, so the predecessor's type decides which action can
' claim the element. Every Execute performs the same late-bound Opacity read and differs only in
' the result wrapper. SubjectTypeIds and ResultTypeIds advertise the union of these types as
' comma-separated lists.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class OpacityResolver
	Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Art layer opacity is wrapped as DoubleType, as are the channel and layer set actions. The
	''' gallery security and picture package options actions below use IntegerType instead.
	''' </summary>
	Class action_artlayer_opacity
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, DoubleType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			'accessor.prev.result.ResultTypeID must be PhotoshopArtLayerType.Id
			If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
				Return True
			End If
			Return False
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			' All five actions read the member the same way. The wrapper chosen on the next line
			' is the only per-subject difference.
			Dim result As Object = obj.Opacity
			accessor.result = DoubleType.Result(result)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Class action_channel_opacity
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("channel", attributes, PhotoshopChannelType.Id, DoubleType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			'accessor.prev.result.ResultTypeID must be PhotoshopChannelType.Id
			If accessor.prev.result.TypeId = PhotoshopChannelType.Id Then
				Return True
			End If
			Return False
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim result As Object = obj.Opacity
			accessor.result = DoubleType.Result(result)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' This action and action_picturepackageoptions_opacity declare and produce IntegerType. As a
	''' result, the same script name Opacity yields an Integer for these two subjects and a Double
	''' for the other three.
	''' </summary>
	Class action_gallerysecurityoptions_opacity
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("gallerysecurityoptions", attributes, PhotoshopGallerySecurityOptionsType.Id, IntegerType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			'accessor.prev.result.ResultTypeID must be PhotoshopGallerySecurityOptionsType.Id
			If accessor.prev.result.TypeId = PhotoshopGallerySecurityOptionsType.Id Then
				Return True
			End If
			Return False
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim result As Object = obj.Opacity
			' IntegerType.Result must agree with the IntegerType.Id passed to the base
			' constructor. Switching to DoubleType here without updating the constructor would
			' leave the action's metadata describing the wrong result type.
			accessor.result = IntegerType.Result(result)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Class action_layerset_opacity
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, DoubleType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			'accessor.prev.result.ResultTypeID must be PhotoshopLayerSetType.Id
			If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
				Return True
			End If
			Return False
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim result As Object = obj.Opacity
			accessor.result = DoubleType.Result(result)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Class action_picturepackageoptions_opacity
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, IntegerType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			'accessor.prev.result.ResultTypeID must be PhotoshopPicturePackageOptionsType.Id
			If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
				Return True
			End If
			Return False
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim result As Object = obj.Opacity
			accessor.result = IntegerType.Result(result)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Each CanHandle below tests a different subject type's Id, so for a given predecessor the
	''' action whose type matches is the one that accepts it. Supporting another subject type needs
	''' a new nested action registered here, plus its Id appended to SubjectTypeIds.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()
		Dim accessor As action_artlayer_opacity = New action_artlayer_opacity(ResolverActionAttributes.None)
		_actions.Add(accessor)
		Dim action_channel_opacity As action_channel_opacity = New action_channel_opacity(ResolverActionAttributes.None)
		_actions.Add(action_channel_opacity)
		Dim action_gallerysecurityoptions_opacity As action_gallerysecurityoptions_opacity = New action_gallerysecurityoptions_opacity(ResolverActionAttributes.None)
		_actions.Add(action_gallerysecurityoptions_opacity)
		Dim action_layerset_opacity As action_layerset_opacity = New action_layerset_opacity(ResolverActionAttributes.None)
		_actions.Add(action_layerset_opacity)
		Dim action_picturepackageoptions_opacity As action_picturepackageoptions_opacity = New action_picturepackageoptions_opacity(ResolverActionAttributes.None)
		_actions.Add(action_picturepackageoptions_opacity)
	End Sub
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Opacity"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Five IDs are joined with commas and no spaces, in the same order the actions are
			' registered. The result is "a,b,c,d,e" with four commas, where a is
			' PhotoshopArtLayerType.Id and e is PhotoshopPicturePackageOptionsType.Id.
			Return PhotoshopArtLayerType.Id + "," + PhotoshopChannelType.Id + "," + PhotoshopGallerySecurityOptionsType.Id + "," + PhotoshopLayerSetType.Id + "," + PhotoshopPicturePackageOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' Each result type appears once, even though three actions produce Double and two
			' produce Integer. A subject ID therefore cannot be paired with its result ID by
			' position in these two lists.
			Return DoubleType.Id + "," + IntegerType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.opacity"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
           Get
               Return Id
           End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "opacity"
		End Get
	End Property
End Class
