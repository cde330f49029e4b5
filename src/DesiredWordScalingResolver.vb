' Gives the DesiredWordScaling value of a PhotoshopTextItem as a Double. CanHandle compares the
' previous step's result type id with the text item id, and Execute reads the property off that
' previous result and saves the wrapped value on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Partial Public Class DesiredWordScalingResolver
       ' property DesiredWordScaling acting on PhotoshopTextItem
       Public Class action_textitem_desiredwordscaling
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

           	' Read-only: there is no isSettingValue branch, so an assignment to this property is
           	' not carried out by this action.
           	Dim value = subject.DesiredWordScaling

           	accessor.result = DoubleType.Result(value)
               accessor.resolved = True
               Return accessor.result
           End Function
       End Class

End Class
