' Lets a script call Refresh on the application object, with no parameters and no returned value.
' The resolver is exported via MEF as an IElementResolver, and InitializeMetadata registers one
' action. CanHandle admits the step only when the previous result has the application type id.
' Execute then calls Refresh on that result's object and stores an empty result in the accessor.
' The shared Id and TypeId report the same key.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop


<Export(GetType(IElementResolver))> _
Public Class RefreshResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim property_refresh As New action_application_refresh(ResolverActionAttributes.None)
        Me._actions.Add(property_refresh)
    End Sub
    Public Class action_application_refresh
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This action has the same subject type as the recent files resolver but declares an
            ' empty result type instead of an object.
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' This is a late-bound call on an Object. Execute calls Refresh once per execution and
            ' does nothing else with the subject.
            subject.Refresh()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Refresh"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.refresh"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "refresh"
        End Get
    End Property
End Class
