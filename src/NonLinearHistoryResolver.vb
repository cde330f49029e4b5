' Reads the NonLinearHistory preference and returns it as a boolean value. The exported resolver
' holds the name, id and type metadata, and InitializeMetadata registers a single nested action.
' That action accepts a chain step only when the previous result carries the preferences type id,
' wraps the object's NonLinearHistory in BooleanType.Result, stores it on the accessor, flags it
' resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class NonLinearHistoryResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_preferences_nonlinearhistory
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The preferences type is the input and the boolean type is the output, matching
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Selection depends on the previous result's type id and nothing else.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' There is no isSettingValue branch, so even an assignment just reads the current
            ' preference value.
            Dim obj = accessor.prev.result.Obj
            Dim r = obj.NonLinearHistory
            accessor.result = BooleanType.Result(r)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String

        Get
            Return "NonLinearHistory"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String

        Get
            ' A single subject id, so one action covers every case this resolver accepts.
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String

        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.nonlinearhistory"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "nonlinearhistory"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()

        Dim a_preferences_nonlinearhistory As New action_preferences_nonlinearhistory(Nothing)
        _actions.Add(a_preferences_nonlinearhistory)
    End Sub
End Class
