' Reads the AutoUpdateOpenDocuments setting from a preferences object and hands it on as a boolean
' result. MEF exports the class as an IElementResolver. InitializeMetadata registers one nested
' action, which applies only when the previous element resolved to the preferences type. Execute
' reads the property through late binding and wraps the value with BooleanType.Result. It stores
' that result on the accessor and flags it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class AutoUpdateOpenDocumentsResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "AutoUpdateOpenDocuments"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.autoupdateopendocuments"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "autoupdateopendocuments"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' This is the only action, so SubjectTypeIds and ResultTypeIds each hold a single ID,
        ' matching the types passed to this action's base constructor.
        Dim action1 As New action_preferences_autoupdateopendocuments(0)
        _actions.Add(action1)
    End Sub

    Class action_preferences_autoupdateopendocuments
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, _
                                            ByVal accessor As common.ElementAccessor) As Boolean
            ' The match is an exact comparison of type ID strings, so a result of any other type,
            ' even one holding a similar object, is refused.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' This is a late-bound property read on an Object, so the value's runtime type is
            ' whatever the subject returns; BooleanType.Result then wraps it for later steps.
            Dim val = subject.AutoUpdateOpenDocuments
            ' The result goes on the accessor as well as being returned, so the next element can
            ' read it through accessor.prev.result.
            accessor.result = BooleanType.Result(val)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
End Class
