' Exports a resolver with a single action that calls DeleteMeasurements on a measurement-log
' subject and yields an empty result. The action declares one parameter, Range. Execute reads its
' value from accessor.param1 as a string and runs it through ScriptUtils.UndoubleQuotes. It then
' hands the text to the previous step's object.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class DeleteMeasurementsResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_measurementlog_deletemeasurements(0)
        ' Declares the Range parameter with ObjectType as its type and False as its third
        ' argument. Execute later picks the supplied value up through param1.
        Dim p1 = New ElementResolverParameter("Range", ObjectType.Id, False)
        a.Add(p1)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "DeleteMeasurements"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopMeasurementLogType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.deletemeasurements"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "deletemeasurements"
        End Get
    End Property

    Public Class action_measurementlog_deletemeasurements
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("measurementlog", attributes, PhotoshopMeasurementLogType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopMeasurementLogType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' param1 is converted to String first. A value that cannot convert raises an exception
            ' here, before the log object is touched or the accessor is marked resolved.
            Dim a = CType(accessor.param1, String)
            ' The log object receives the text as returned by ScriptUtils.UndoubleQuotes, not the
            ' raw parameter value.
            a = ScriptUtils.UndoubleQuotes(a)
            Dim b = accessor.prev.result.Obj
            b.DeleteMeasurements(a)
            ' The deletion gives the script nothing back, so the step's result is an EmptyType
            ' value, in line with ResultTypeIds.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
