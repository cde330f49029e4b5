' Turns the DesiredLetterScaling value of a PhotoshopTextItem into a Double result for the
' accessor chain. The action only claims steps whose previous result carries the text item type
' id, and Execute stores the wrapped value, sets resolved and returns that stored result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Partial Public Class DesiredLetterScalingResolver
       ' property DesiredLetterScaling acting on PhotoshopTextItem
       Public Class action_textitem_desiredletterscaling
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

           	Dim value = subject.DesiredLetterScaling

           	' The returned object is the one just assigned to accessor.result, so callers see the
           	' same value either way.
           	accessor.result = DoubleType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

End Class
