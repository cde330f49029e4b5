' Reads the GridSize setting from a preferences object and returns it as a grid size type result.
' The class is exported through MEF as an IElementResolver, and its InitializeMetadata adds one
' action. That action's CanHandle accepts a previous result only when its type id equals the
' preferences type id. Execute calls GridSize on the previous result's object and wraps the value
' with PhotoshopPsGridSizeType.Result.
#Region "Imports"

Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.photoshop.types

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class GridSizeResolver
    Inherits AbstractPhotoshopResolver


#Region "Type Resolver Interface Implementations"

    Protected Overrides Sub InitializeMetadata()
        ' Constructed with zero attributes and appended to the inherited _actions list, which is
        ' the only action this resolver has.
        Dim action_preferences_gridsize As New action_preferences_gridsize(0)
        _actions.Add(action_preferences_gridsize)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GridSize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is the dedicated grid size type, not a number, so later steps see that
            ' type id.
            Return PhotoshopPsGridSizeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.gridsize"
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
            Return "gridsize"
        End Get
    End Property

#End Region

    Public Class action_preferences_gridsize
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids given here mirror SubjectTypeIds and ResultTypeIds.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsGridSizeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Needs accessor.prev and its result to be set, since neither is checked for Nothing.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subjectObject = accessor.prev.result.Obj
            Dim x As Object = subjectObject.GridSize()
            accessor.result = PhotoshopPsGridSizeType.Result(x)
            ' The accessor is marked resolved only after its result is assigned, and that same
            ' result is returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
