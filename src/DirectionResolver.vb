' Reads the Direction property of a PhotoshopTextItem and wraps it as a PhotoshopPsDirectionType
' result. CanHandle accepts only steps whose previous result has the text item id. Execute reads
' the property from that object, stores the wrapped value on the accessor, marks it resolved and
' returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Partial Public Class DirectionResolver
       ' property Direction acting on PhotoshopTextItem
       Public Class action_textitem_direction
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsDirectionType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	Dim subject = accessor.prev.result.Obj

           	Dim value = subject.Direction

           	' The wrapper type here matches the result id given to the base constructor, so a
           	' change to one needs a change to the other.
           	accessor.result = PhotoshopPsDirectionType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

End Class
