' Exposes an application's recent files to scripts as a generic object result. The MEF Export
' makes the class available as an IElementResolver, and InitializeMetadata registers one
' parameterless action. CanHandle accepts a step only when the previous result has the application
' type id. Execute then reads RecentFiles from that result's object, wraps it in an object result
' and marks the accessor resolved. The shared Id and TypeId report the same key.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop


<Export(GetType(IElementResolver))> _
Public Class RecentFilesResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim property_recentfiles As New action_application_recentfiles(ResolverActionAttributes.None)
        Me._actions.Add(property_recentfiles)
    End Sub
    Public Class action_application_recentfiles
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The action is registered against the application type, so it sees only application
            ' subjects. Its result type is the generic object id.
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, ObjectType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' Whatever RecentFiles returns is wrapped by ObjectType.Result with no inspection
            ' here.
            Dim rv = subject.RecentFiles
            accessor.result = ObjectType.Result(rv)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "RecentFiles"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return ObjectType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.recentfiles"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "recentfiles"
        End Get
    End Property
End Class
