' Reads the View setting of a Photoshop PDF save options object and returns it as a Boolean result
' during script element resolution. InitializeMetadata registers one nested action. For each step,
' CanHandle checks that the previous step produced PDF save options. Execute then reads View from
' that object and stores the wrapped value on the shared accessor.
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.common

''' <summary>
''' Export makes MEF composition discover this class as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ViewResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_pdfsaveoptions_view(Nothing)
        _actions.Add(a)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "View"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    ''' <summary>
    ''' TypeId returns this shared Id, so the type-level and instance-level identifiers cannot drift
    ''' apart.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.view"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return ViewResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "view"
        End Get
    End Property

    Public Class action_pdfsaveoptions_view
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids given to the base match SubjectTypeIds and ResultTypeIds
            ' above.
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Eligibility depends only on the type id of the previous step's result; the resolver,
            ' scope and context arguments are not consulted.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' View is resolved by late binding on Object, so a subject without that member fails
            ' only at run time.
            Dim obj As Object = subject.View
            accessor.result = BooleanType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
