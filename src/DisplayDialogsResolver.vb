' Reads or sets the DisplayDialogs property of a PhotoshopApplication object. CanHandle accepts
' only application results. Execute then branches on isSettingValue, either assigning a parsed
' integer to the property or reading it back as a PhotoshopPsDialogModesType result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Partial Public Class DisplayDialogsResolver
       ' property DisplayDialogs acting on PhotoshopApplication
       Public Class action_application_displaydialogs
           Inherits ElementResolverAction

           Public Sub New(ByVal attributes As ResolverActionAttributes)
           	MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopPsDialogModesType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
           	If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
           		Return True
           	End If

               Return False
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
           	If accessor.isSettingValue Then
       			Dim subject = accessor.prev.result.Obj
       			' Int32.Parse needs whole-number text: "3" gives 3, while "3.5" throws
       			' FormatException and the property is left as it was.
       			subject.DisplayDialogs = Int32.Parse(accessor.value.AnyVal)
       			' After a set, the result is the application object itself rather than the new
       			' value.
       			accessor.result = accessor.prev.result
       			accessor.resolved = True
             	Else
	            Dim subject = accessor.prev.result.Obj

            	Dim value = subject.DisplayDialogs

	            accessor.result = PhotoshopPsDialogModesType.Result(value)
	            accessor.resolved = True
	        End If

               Return accessor.result
           End Function
       End Class

End Class
