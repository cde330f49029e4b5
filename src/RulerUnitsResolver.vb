' Registers a RulerUnits resolver that both reads and writes the ruler units setting on a
' Photoshop preferences object. One action is added to _actions. After CanHandle confirms the
' previous result is a preferences object, Execute branches on accessor.isSettingValue. A write
' assigns the integer from accessor.value and keeps the preferences object as the current result.
' A read wraps the value as a PhotoshopPsUnitsType result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition
Imports System.Runtime.InteropServices

<Export(GetType(IElementResolver))> _
Public Class RulerUnitsResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "RulerUnits"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The declared result is the units type produced on reads; writes hand back the
            ' preferences subject instead.
            Return PhotoshopPsUnitsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.rulerunits"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    '' resolver meta data
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "rulerunits"
        End Get
    End Property


    Protected Overrides Sub InitializeMetadata()
        ''''''''''''''''''''''''''''''''
        '' add action action_preferences_rulerunits
        Dim actionPreferencesRulerunits = New action_preferences_rulerunits(ResolverActionAttributes.None)

        _actions.Add(actionPreferencesRulerunits)
    End Sub

    '' action definitions
    ''''''''''''''''''''''''''''''''
    '' get RulerUnits property, applied to PhotoshopPreferencesType
    Public Class action_preferences_rulerunits
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsUnitsType.Id)
        End Sub

        '' need to override the can handle method
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Exact comparison against the preferences type id; nothing else is accepted.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If

            Return False
        End Function


        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' When isSettingValue is true, the value in accessor.value is written. Otherwise the
            ' property is read.
            If accessor.isSettingValue Then
                Dim prevObj As Object = accessor.prev.result.Obj
                ' The assigned value is taken through IntegerVal and stored by a late-bound
                ' property set.
                prevObj.RulerUnits = accessor.value.IntegerVal
                ' Returning the preferences object after a write lets the script keep working on
                ' it.
                accessor.result = accessor.prev.result
                accessor.resolved = True
                Return accessor.result
            Else
                Dim prevObj As Object = accessor.prev.result.Obj
                Dim rulerUnits = prevObj.RulerUnits
                ' Read values are wrapped as PhotoshopPsUnitsType, matching ResultTypeIds and the
                ' result type given to the base constructor.
                accessor.result = PhotoshopPsUnitsType.Result(rulerUnits)
                accessor.resolved = True
                Return accessor.result
            End If

        End Function

    End Class


End Class
