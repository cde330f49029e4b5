' Reads the Destination property of a PhotoshopBatchOptions object and wraps it with
' PhotoshopPsBatchDestinationTypeType, so the result carries that type's id rather than a plain
' string. CanHandle restricts the action to batch options results; Execute reads, wraps, marks the
' accessor resolved and returns the wrapped value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Partial Public Class DestinationResolver
       ' property Destination acting on PhotoshopBatchOptions
       Public Class action_batchoptions_destination
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, PhotoshopPsBatchDestinationTypeType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	If accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	Dim subject = accessor.prev.result.Obj

           	Dim value = subject.Destination

           	' Wrapping with this type's Result keeps the output in step with the result id passed
           	' to the base constructor.
           	accessor.result = PhotoshopPsBatchDestinationTypeType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

End Class
