' Gets or sets a document's active layer. The active layer can be either an art layer or a layer
' set, so the resolver lists two result types as a comma-separated string. Its one action requires
' a document as the previous element. A read checks the COM type name of the returned layer to
' choose the result wrapper. A write assigns the new layer and keeps the document as the result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ActiveLayerResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
	    Dim act_document_activelayer = New action_document_activelayer(ResolverActionAttributes.None)
		_actions.Add(act_document_activelayer)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "ActiveLayer"
		End Get
	End Property


       Public Overrides ReadOnly Property SubjectTypeIds As String
           Get
               Return PhotoshopDocumentType.Id
           End Get
       End Property
       Public Overrides ReadOnly Property ResultTypeIds As String
           Get
               ' Both layer type ids are joined with a comma, and the action constructor builds
               ' the same string.
               Return PhotoshopArtLayerType.Id + "," + PhotoshopLayerSetType.Id
           End Get
       End Property

       Public Shared ReadOnly Property Id As String
           Get
               Return "photoshop.activelayer"
           End Get
       End Property

       Public Overrides ReadOnly Property TypeId As String
           Get
               Return Id
           End Get
       End Property

       Public Overrides ReadOnly Property ImageKeys As String
           Get
               Return "activelayer"
           End Get
       End Property

	Class action_document_activelayer
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
               MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopArtLayerType.Id + "," + PhotoshopLayerSetType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
               If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then Return True
               Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			If accessor.isSettingValue Then
				Dim value As Object = accessor.value.AnyVal
				Dim doc As Object = accessor.prev.result.Obj
				doc.ActiveLayer = value
				' After a set, the result is still the document from the previous element, not the
				' layer that was assigned.
				accessor.result = accessor.prev.result
			Else
				Dim doc As Object = accessor.prev.result.Obj
				Dim layer = doc.ActiveLayer
                   ' TypeName returns the runtime type name of the late-bound object, compared
                   ' here in lower case. Only a name equal to "layerset" selects the layer set
                   ' wrapper. Every other name, including "Nothing" for an empty value, uses the
                   ' art layer wrapper.
                   If TypeName(layer).ToLowerInvariant = "layerset" Then
                       accessor.result = PhotoshopLayerSetType.Result(layer)
                   Else
                       accessor.result = PhotoshopArtLayerType.Result(layer)
                   End If
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
