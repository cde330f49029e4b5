' Reads the Dimension property from either of two gallery option types and returns it as an
' Integer result. Each subject type has its own action class; both have the same body and differ
' only in the type id they accept, so a given previous result matches at most one of them. On a
' match, Execute reads Dimension from the previous result's object, wraps it with
' IntegerType.Result and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Partial Public Class DimensionResolver
       ' property Dimension acting on PhotoshopGalleryImagesOptions
       Public Class action_galleryimagesoptions_dimension
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, IntegerType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	' Only the images options id passes; thumbnail options results fall to the other
           	' action below.
           	If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	Dim subject = accessor.prev.result.Obj

           	Dim value = subject.Dimension

           	accessor.result = IntegerType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

       ' property Dimension acting on PhotoshopGalleryThumbnailOptions
       Public Class action_gallerythumbnailoptions_dimension
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, IntegerType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	' Mirrors the check above for the thumbnail options id; both ids are listed by the
           	' resolver's SubjectTypeIds.
           	If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	Dim subject = accessor.prev.result.Obj

           	Dim value = subject.Dimension

           	' Same Integer wrapping as the images variant, so both subjects give results of one
           	' type.
           	accessor.result = IntegerType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

End Class
