' Reads the Visibility property of a Photoshop layer comp and returns it as a Boolean result
' during script element resolution. The resolver owns one nested action. It handles a step only
' when the previous result is typed as a layer comp. It then reads Visibility from the wrapped
' object and leaves the Boolean result, flagged resolved, on the accessor.
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class VisibilityResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action added here is the only one this resolver owns.
        Dim a As New action_layercomp_visibility(Nothing)
        _actions.Add(a)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Visibility"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Only layer comps are accepted, matching the check in CanHandle below.
            Return PhotoshopLayerCompType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.visibility"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return VisibilityResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "visibility"
        End Get
    End Property

    Public Class action_layercomp_visibility
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A result of any other type id, even another Photoshop object, makes CanHandle return
            ' False.
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' Resolved by late binding on the runtime object rather than through a typed
            ' interface.
            Dim obj As Object = subject.Visibility
            accessor.result = BooleanType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
