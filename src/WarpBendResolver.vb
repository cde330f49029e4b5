' Exposes the WarpBend of a Photoshop text item as a Double during script element resolution.
' InitializeMetadata adds one nested action. Its CanHandle accepts a step only when the previous
' result is typed as a text item. Execute then reads WarpBend from that item, wraps it with
' DoubleType.Result and records it on the accessor.
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class WarpBendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Nothing is passed for attributes; only the constructor's fixed ids describe the action.
        Dim a As New action_textitem_warpbend(Nothing)
        _actions.Add(a)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "WarpBend"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Double is both the declared result type and the type Execute wraps the value with.
            Return DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.warpbend"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return WarpBendResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "warpbend"
        End Get
    End Property

    Public Class action_textitem_warpbend
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any previous result whose TypeId differs from the text item id is refused.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' A late-bound read; the runtime object must expose WarpBend or the call throws.
            Dim obj As Object = subject.WarpBend
            accessor.result = DoubleType.Result(obj)
            ' The resolved flag is set on the accessor alongside the returned result.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
