' Reads the Solid flag of a selection-typed previous result and returns it as a BooleanType
' result. InitializeMetadata registers one parameterless action. CanHandle accepts only
' PhotoshopSelectionType subjects, and Execute reads the flag, wraps it and marks the accessor
' resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class SolidResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_selection_solid
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This subject type is the same one the Similar and Smooth actions operate on, but
            ' this action only reads from it and changes nothing.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim obj = accessor.prev.result.Obj
            Dim ret = obj.Solid
            ' Wrapped as BooleanType so the result's TypeId agrees with both the constructor's
            ' result id and ResultTypeIds.
            accessor.result = BooleanType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_selection_solid = New action_selection_solid(Nothing)
        _actions.Add(action_selection_solid)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Solid"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.solid"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "solid"
        End Get
    End Property
End Class
