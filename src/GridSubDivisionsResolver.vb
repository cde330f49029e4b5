' Returns the GridSubDivisions setting of a preferences object as an integer result. The resolver
' is exported as an IElementResolver and registers a single action in InitializeMetadata. That
' action accepts a previous result with the preferences type id. Execute calls GridSubDivisions on
' that result's object, wraps the value with IntegerType.Result, stores it on the accessor with
' resolved set, and returns it.
#Region "Imports"

Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.photoshop.types

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class GridSubDivisionsResolver
    Inherits AbstractPhotoshopResolver


#Region "Type Resolver Interface Implementations"

    Protected Overrides Sub InitializeMetadata()
        ' Registered with zero attributes. Without this line _actions would be empty and the
        ' resolver would have nothing to run.
        Dim action_preferences_gridsubdivisions As New action_preferences_gridsubdivisions(0)
        _actions.Add(action_preferences_gridsubdivisions)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GridSubDivisions"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' A plain integer result id, unlike the grid size and grid style resolvers, which
            ' return their own dedicated types.
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.gridsubdivisions"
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
            Return "gridsubdivisions"
        End Get
    End Property

#End Region

    Public Class action_preferences_gridsubdivisions
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The ids passed here are the same preferences and integer ids listed in
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Expects accessor.prev to be populated, because prev.result.TypeId is read without a
            ' guard.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subjectObject = accessor.prev.result.Obj
            Dim x As Object = subjectObject.GridSubDivisions()
            ' The raw value goes to IntegerType.Result as is, and that factory is the only
            ' conversion step.
            accessor.result = IntegerType.Result(x)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
