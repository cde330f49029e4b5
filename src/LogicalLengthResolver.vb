' Reads the LogicalLength member of a measurement-scale object and returns it as a double.
' Exported to MEF as an IElementResolver, the resolver adds one action to its inherited _actions
' list, built with the same subject and result ids that SubjectTypeIds and ResultTypeIds return.
' At run time the action checks the type id of the accessor's previous result. On a match it reads
' the member from the wrapped object, stores the wrapped double on the accessor and marks the
' accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LogicalLengthResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_measurementscale_logicallength As action_measurementscale_logicallength = Nothing

		'MeasurementScale.LogicalLength
		action_measurementscale_logicallength = New action_measurementscale_logicallength(0)
		Me._actions.add(action_measurementscale_logicallength)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "LogicalLength"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopMeasurementScaleType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return DoubleType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.logicallength"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "logicallength"
	    End Get
	End Property


	Public Class action_measurementscale_logicallength
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("measurementscale", attributes, PhotoshopMeasurementScaleType.Id, DoubleType.Id)
		End Sub

		''' <summary>
		''' The match rests only on the type id string of the preceding result, not on the runtime
		''' class of its Obj.
		''' </summary>
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopMeasurementScaleType.Id Then
				Return True
			Else
				Return False
			End If
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			' If this late-bound read throws, accessor.result and accessor.resolved are never
			' assigned, so the accessor keeps the state it had before.
			Dim value As Object = obj.LogicalLength
			accessor.result = DoubleType.Result(value)
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopMeasurementScaleType LogicalLength
