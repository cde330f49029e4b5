' Reads the recent file list length from the preferences object and returns it to the script
' engine as an integer result. The class is exported through MEF under IElementResolver, and
' InitializeMetadata registers a single action with no parameters. CanHandle accepts a step only
' when the previous result has the preferences type id. Execute then reads the property from that
' result's object, wraps it and marks the accessor resolved. TypeId returns the shared Id, so both
' carry the same key.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop


<Export(GetType(IElementResolver))> _
Public Class RecentFileListLengthResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim property_recentfilelistlength As New action_preferences_recentfilelistlength(ResolverActionAttributes.None)
        Me._actions.Add(property_recentfilelistlength)
    End Sub
    Public Class action_preferences_recentfilelistlength
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result type ids given here must stay in step with SubjectTypeIds and
            ' ResultTypeIds further down.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' The read is late-bound through Object, and the value goes to IntegerType.Result as
            ' returned.
            Dim rv = subject.RecentFileListLength
            accessor.result = IntegerType.Result(rv)
            accessor.resolved = True
            ' The same result object is both stored on the accessor and returned to the caller.
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "RecentFileListLength"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.recentfilelistlength"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "recentfilelistlength"
        End Get
    End Property
End Class
