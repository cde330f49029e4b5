' Reads the DestinationFolder property from a PhotoshopBatchOptions object and yields it as a
' String result. CanHandle accepts a step only when the previous result is typed as batch options.
' Execute reads the property from that result's object, wraps it with StringType.Result, marks the
' accessor resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Partial Public Class DestinationFolderResolver
       ' property DestinationFolder acting on PhotoshopBatchOptions
       Public Class action_batchoptions_destinationfolder
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, StringType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	If accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	Dim subject = accessor.prev.result.Obj

           	Dim value = subject.DestinationFolder

           	' StringType here must agree with the StringType id given to the base constructor and
           	' listed by the resolver's ResultTypeIds.
           	accessor.result = StringType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

End Class
