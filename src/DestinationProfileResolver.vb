' Yields the DestinationProfile setting of a PhotoshopPDFSaveOptions object as a String. The
' action matches only when the previous step produced a PDF save options value. It then reads the
' property from that object and leaves the wrapped string on the accessor as its resolved result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Partial Public Class DestinationProfileResolver
       ' property DestinationProfile acting on PhotoshopPDFSaveOptions
       Public Class action_pdfsaveoptions_destinationprofile
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, StringType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	' The subject comes from the previous step's result, not from scope or context, which
           	' this action never reads.
           	Dim subject = accessor.prev.result.Obj

           	Dim value = subject.DestinationProfile

           	accessor.result = StringType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

End Class
