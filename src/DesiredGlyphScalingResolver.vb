' Reads the DesiredGlyphScaling property of a PhotoshopTextItem and hands it back as a Double
' result. CanHandle gates the action on the type of the previous step's result, and Execute then
' does the read and records the outcome on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Partial Public Class DesiredGlyphScalingResolver
       ' property DesiredGlyphScaling acting on PhotoshopTextItem
       Public Class action_textitem_desiredglyphscaling
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	Dim subject = accessor.prev.result.Obj

           	' There is no type test here. Execute relies on CanHandle having matched the text item
           	' id, because the property is looked up on whatever object the previous step produced.
           	Dim value = subject.DesiredGlyphScaling

           	accessor.result = DoubleType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

End Class
