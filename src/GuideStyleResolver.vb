' Reads the GuideStyle setting from a preferences object and returns it as a guide line style
' result. The resolver is exported as an IElementResolver, and InitializeMetadata registers one
' action. That action's CanHandle compares the previous result's type id with the preferences id.
' Execute calls GuideStyle on that result's object, wraps the value with
' PhotoshopPsGuideLineStyleType.Result, stores it on the accessor with resolved set, and returns
' it.
#Region "Imports"

Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.photoshop.types

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class GuideStyleResolver
    Inherits AbstractPhotoshopResolver


#Region "Type Resolver Interface Implementations"

    Protected Overrides Sub InitializeMetadata()
        ' Built with zero attributes. As the only entry in _actions, it serves every preferences
        ' subject this resolver sees.
        Dim action_preferences_guidestyle As New action_preferences_guidestyle(0)
        _actions.Add(action_preferences_guidestyle)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GuideStyle"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The guide line style type is separate from the grid line style type used by the grid
            ' style resolver.
            Return PhotoshopPsGuideLineStyleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.guidestyle"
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
            Return "guidestyle"
        End Get
    End Property

#End Region

    Public Class action_preferences_guidestyle
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject name, the preferences id and the guide line style id must stay aligned
            ' with SubjectTypeIds and ResultTypeIds.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsGuideLineStyleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The same preferences-only test as the grid resolvers, and it likewise needs
            ' accessor.prev to be set.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subjectObject = accessor.prev.result.Obj
            Dim x As Object = subjectObject.GuideStyle()
            accessor.result = PhotoshopPsGuideLineStyleType.Result(x)
            ' The resolved flag is set after the result is assigned, and the returned object is
            ' that stored result.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
