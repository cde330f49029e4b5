' Lets a script ask a Photoshop application object whether a named feature is enabled, and get a
' Boolean back. MEF exports the class as an IElementResolver. InitializeMetadata registers one
' action with a single string "Name" parameter. CanHandle accepts the step only when the previous
' result carries the application type id. Execute forwards the name to FeatureEnabled on the
' object inside that result and wraps the answer as a Boolean result, which replaces the
' application as the value later steps see.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class FeatureEnabledResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action_application_featureenabled As New action_application_featureenabled(ResolverActionAttributes.None)
    ' Execute reads this value from param1, so it must stay the first parameter added to the
    ' action.
    Dim action_application_featureenabled_param1 As New ElementResolverParameter("Name", StringType.Id, False)
    action_application_featureenabled.Add(action_application_featureenabled_param1)

    _actions.Add(action_application_featureenabled)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "FeatureEnabled"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopApplicationType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return BooleanType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.featureenabled"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "featureenabled"
    End Get
  End Property

  Public Class action_application_featureenabled
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("application", attributes, PhotoshopApplicationType.Id, BooleanType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver,
                                        ByVal scope As cyrevan.script.common.Scope,
                                        ByVal context As cyrevan.script.common.ElementContext,
                                        ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
      Return accessor.prev.result.TypeId = PhotoshopApplicationType.Id
    End Function

    Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver,
                                      ByVal scope As cyrevan.script.common.Scope,
                                      ByVal context As cyrevan.script.common.ElementContext,
                                      ByVal accessor As cyrevan.script.common.ElementAccessor) As Object

      ' No check is made for an empty name, so whatever FeatureEnabled does with the text after
      ' UndoubleQuotes decides the outcome.
      Dim name As String = ScriptUtils.UndoubleQuotes(accessor.param1)
      Dim pss = accessor.prev.result.Obj
      Dim val = pss.FeatureEnabled(name)
      ' The result here is new: the application object leaves the chain, and later steps see only
      ' the Boolean.
      accessor.result = BooleanType.Result(val)

      accessor.resolved = True
      Return accessor.result
    End Function
  End Class

End Class
