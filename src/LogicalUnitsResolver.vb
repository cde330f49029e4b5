' Reads the LogicalUnits member of a measurement-scale object as a string. MEF exports the class
' as an IElementResolver. Its single registered action shares the measurement-scale subject with
' the LogicalLength resolver but reports StringType as its result. When the accessor's previous
' result has the measurement-scale type id, Execute reads the member by late binding, converts it
' with CStr, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LogicalUnitsResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_measurementscale_logicalunits As action_measurementscale_logicalunits = Nothing

		'MeasurementScale.LogicalUnits
		action_measurementscale_logicalunits = New action_measurementscale_logicalunits(0)
		Me._actions.add(action_measurementscale_logicalunits)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "LogicalUnits"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopMeasurementScaleType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return StringType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.logicalunits"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "logicalunits"
	    End Get
	End Property


	Public Class action_measurementscale_logicalunits
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The fourth argument is StringType.Id, which agrees with ResultTypeIds above.
			' Changing one without the other would make the action and the resolver describe
			' different result types.
			MyBase.New("measurementscale", attributes, PhotoshopMeasurementScaleType.Id, StringType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopMeasurementScaleType.Id Then
				Return True
			Else
				Return False
			End If
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim value As Object = obj.LogicalUnits
			' The explicit CStr turns the late-bound Object into a String before wrapping. A value
			' that cannot convert throws InvalidCastException here, before resolved is set.
			accessor.result = StringType.Result(CStr(value))
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopMeasurementScaleType LogicalUnits
