' Exports, through MEF as an IElementResolver, a resolver named GamutWarningOpacity. It takes a
' Photoshop preferences value from the previous element and returns that object's
' GamutWarningOpacity as a double. InitializeMetadata registers the one nested action. Its
' CanHandle accepts only a preferences-typed previous result, and its Execute makes a late-bound
' call and stores the wrapped value on the accessor.
Imports cyrevan.script.common

Imports System.ComponentModel.Composition


<Export(GetType(IElementResolver))> _
Public Class GamutWarningOpacityResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()

        Dim rgo2 As New action_preferences_gamutwarningopacity(Nothing)

        _actions.Add(rgo2)

    End Sub


    Public Overrides ReadOnly Property Name As String
        Get
            Return "GamutWarningOpacity"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return "" & PhotoshopPreferencesType.Id & ""
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return "" & DoubleType.Id & ""
        End Get
    End Property

    ' constants for declarations
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.gamutwarningopacity"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "gamutwarningopacity"
        End Get
    End Property

    Public Class action_preferences_gamutwarningopacity : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' These subject and result type ids must stay in step with the outer class's
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Execute does no type check itself, so this test is what keeps other subject types
            ' out.
            If accessor.prev.result.TypeId <> PhotoshopPreferencesType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim psoArg As Object = accessor.prev.result.obj
            ' The call on an Object-typed variable is late-bound, so the member is found at run
            ' time and a missing one throws here.
            Dim psoResult As Object = psoArg.GamutWarningOpacity()

            ' The raw Object is handed to DoubleType.Result without any explicit conversion in
            ' this method.
            accessor.result = DoubleType.Result(psoResult)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
