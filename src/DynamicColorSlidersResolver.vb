' Exports a resolver that reads the DynamicColorSliders setting from a preferences object produced
' by the previous step in a chain. Its single action accepts only a previous result typed as
' preferences. It calls DynamicColorSliders on the underlying object by late binding, wraps the
' value as a Boolean result and marks the accessor resolved. InitializeMetadata registers that
' action, with no parameters, in the inherited _actions list.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class DynamicColorSlidersResolver
    Inherits AbstractPhotoshopResolver

    Public class action_preferences_dynamiccolorsliders
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only an exact preferences type id on the previous result selects this action.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim theStuff As Object = accessor.prev.result.Obj
            ' The call is late bound because the target is typed Object; the returned value goes
            ' to BooleanType.Result without a local conversion.
            Dim theStuff1 As Object = theStuff.DynamicColorSliders()
            accessor.result = BooleanType.Result(theStuff1)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim theAction As IElementResolverAction


        ' No parameters are added, so the action takes none; attribute value 0 is passed to the
        ' constructor.
        theAction = new action_preferences_dynamiccolorsliders(0)
        _actions.Add(theAction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "DynamicColorSliders"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject and result lists each hold a single type id.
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
            Return "photoshop.dynamiccolorsliders"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "dynamiccolorsliders"
        End Get
    End Property

End Class
