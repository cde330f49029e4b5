' Exposes the GridStyle setting of a preferences object as a grid line style result. MEF picks up
' the resolver through its IElementResolver export, and InitializeMetadata registers one action.
' The action's CanHandle compares the previous result's type id with the preferences id. Execute
' reads GridStyle from the previous result's object, wraps it with
' PhotoshopPsGridLineStyleType.Result, records it on the accessor and returns it.
#Region "Imports"

Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.photoshop.types

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class GridStyleResolver
    Inherits AbstractPhotoshopResolver


#Region "Type Resolver Interface Implementations"

    Protected Overrides Sub InitializeMetadata()
        ' This action is the resolver's only entry in _actions, so any preferences subject is
        ' served by it.
        Dim action_preferences_gridstyle As New action_preferences_gridstyle(0)
        _actions.Add(action_preferences_gridstyle)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GridStyle"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Grid line style is the result type here, not grid size, even though both resolvers
            ' take a preferences subject.
            Return PhotoshopPsGridLineStyleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.gridstyle"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

#End Region

#Region "ImageKeys"

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "gridstyle"
        End Get
    End Property

#End Region

    Public Class action_preferences_gridstyle
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject name, subject id and result id must stay consistent with the
            ' resolver-level properties.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsGridLineStyleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches on the preferences type id alone, so every resolver that accepts preferences
            ' passes this same test.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subjectObject = accessor.prev.result.Obj
            Dim x As Object = subjectObject.GridStyle()
            accessor.result = PhotoshopPsGridLineStyleType.Result(x)
            ' Marks the step resolved once the wrapped style value has been stored.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
