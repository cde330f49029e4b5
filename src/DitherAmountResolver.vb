' Reads the DitherAmount property as an Integer from any of three option types: save-for-web
' export options, GIF save options and indexed conversion options. Each type gets its own action
' class with the same body, and each CanHandle accepts only its own subject type id, so at most
' one action matches a given previous result when the three ids differ. A matching Execute reads
' the property from the previous result's object, wraps it with IntegerType.Result, marks the
' accessor resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Partial Public Class DitherAmountResolver
       ' property DitherAmount acting on PhotoshopExportOptionsSaveForWeb
       Public Class action_exportoptionssaveforweb_ditheramount
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, IntegerType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	' Accepts only save-for-web export options; GIF and indexed conversion results are
           	' left to the two actions below.
           	If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	Dim subject = accessor.prev.result.Obj

           	Dim value = subject.DitherAmount

           	accessor.result = IntegerType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

       ' property DitherAmount acting on PhotoshopGIFSaveOptions
       Public Class action_gifsaveoptions_ditheramount
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("gifsaveoptions", attributes, PhotoshopGIFSaveOptionsType.Id, IntegerType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	' The GIF options check. Like the other two, it compares ids exactly, with no fallback
           	' for related types.
           	If accessor.prev.result.TypeId = PhotoshopGIFSaveOptionsType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	Dim subject = accessor.prev.result.Obj

           	Dim value = subject.DitherAmount

           	accessor.result = IntegerType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

       ' property DitherAmount acting on PhotoshopIndexedConversionOptions
       Public Class action_indexedconversionoptions_ditheramount
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("indexedconversionoptions", attributes, PhotoshopIndexedConversionOptionsType.Id, IntegerType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	' Last of the three checks; a result of any other type makes all three actions
           	' decline.
           	If accessor.prev.result.TypeId = PhotoshopIndexedConversionOptionsType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	Dim subject = accessor.prev.result.Obj

           	Dim value = subject.DitherAmount

           	' Every variant wraps with IntegerType, matching the IntegerType id listed in the
           	' resolver's ResultTypeIds.
           	accessor.result = IntegerType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

End Class
