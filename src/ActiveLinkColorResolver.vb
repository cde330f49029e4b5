' Reads the active link color from gallery custom color options and exposes it as an RGB color
' element. The resolver declares gallery custom color options as its subject and an RGB color as
' its result, and it registers one action with the same ids. That action accepts only a previous
' element of the gallery custom color options type. It wraps the late-bound ActiveLinkColor value
' with PhotoshopRGBColorType.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ActiveLinkColorResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
	    Dim act_gcco_activelinkcolor = New action_gallerycustomcoloroptions_activelinkcolor(ResolverActionAttributes.None)
		_actions.Add(act_gcco_activelinkcolor)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "ActiveLinkColor"
		End Get
	End Property

       Public Overrides ReadOnly Property SubjectTypeIds As String
           Get
               Return PhotoshopGalleryCustomColorOptionsType.Id
           End Get
       End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
               Return PhotoshopRGBColorType.Id
		End Get
	End Property

       Public Shared ReadOnly Property Id As String
           Get
               Return "photoshop.activelinkcolor"
           End Get
       End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "activelinkcolor"
		End Get
	End Property

       Class action_gallerycustomcoloroptions_activelinkcolor
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("gallerycustomcoloroptions", attributes, PhotoshopGalleryCustomColorOptionsType.Id, PhotoshopRGBColorType.Id)
		End Sub

           ''' <summary>
           ''' Only a predecessor whose result TypeId equals the gallery custom color options id is
           ''' accepted. accessor.prev must be present, because its result is read here directly.
           ''' </summary>
           Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
               If accessor.prev.result.TypeId = PhotoshopGalleryCustomColorOptionsType.Id Then Return True
               Return False
           End Function
           Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
               Dim obj As Object = accessor.prev.result.Obj
               ' This late-bound read also runs for a set request, and the raw value is wrapped as
               ' an RGB color without its actual type being checked.
               Dim val = obj.ActiveLinkColor
               accessor.result = PhotoshopRGBColorType.Result(val)
               accessor.resolved = True
               Return accessor.result
		End Function
	End Class
End Class
