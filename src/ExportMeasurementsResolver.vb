' Adds one action, exported through MEF as an IElementResolver, that calls ExportMeasurements on a
' Photoshop measurement log with a file, a range and a set of data points. CanHandle only accepts
' a step whose previous result is a measurement log. Execute turns all three parameters into text,
' makes the call and returns an empty result. Because of that, nothing chains from this step.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ExportMeasurementsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ACTION_measurementlog_exportmeasurements As New action_measurementlog_exportmeasurements(ResolverActionAttributes.None)
        ' File, Range and DataPoints are added in this order, so they arrive in Execute as param1,
        ' param2 and param3.
        Dim paramFile As New ElementResolverParameter("File", StringType.Id, False)
        ACTION_measurementlog_exportmeasurements.Add(paramFile)
        Dim paramRange As New ElementResolverParameter("Range", ObjectType.Id, False)
        ACTION_measurementlog_exportmeasurements.Add(paramRange)
        ' Range and DataPoints are declared with the object type id. Execute still passes both on
        ' as text produced by ScriptUtils.UndoubleQuotes, and it never unwraps a Result.
        Dim paramDataPoints As New ElementResolverParameter("DataPoints", ObjectType.Id, False)
        ACTION_measurementlog_exportmeasurements.Add(paramDataPoints)
        _actions.Add(ACTION_measurementlog_exportmeasurements)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ExportMeasurements"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopMeasurementLogType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.exportmeasurements"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "exportmeasurements"
        End Get
    End Property

    Public Class action_measurementlog_exportmeasurements
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("measurementlog", attributes, PhotoshopMeasurementLogType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopMeasurementLogType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim file As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim range As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim datapoints As String = ScriptUtils.UndoubleQuotes(accessor.param3)

            Dim documentinfo = accessor.prev.result.Obj
            ' The previous result's object here is the measurement log accepted by CanHandle, even
            ' though the variable is named documentinfo.
            documentinfo.ExportMeasurements(file, range, datapoints)

            ' An EmptyType result matches ResultTypeIds, so the step has no value for a later step
            ' to use.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class
End Class
