' Reads the WarpStyle of a Photoshop text item and returns it as a Photoshop warp style value
' during script element resolution. InitializeMetadata adds one nested action. CanHandle admits a
' step only if the previous result is a text item. Execute reads WarpStyle from that item and
' wraps it with PhotoshopPsWarpStyleType.Result on the accessor.
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class WarpStyleResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The nested action is created here with no attributes and kept in _actions.
        Dim a As New action_textitem_warpstyle(Nothing)
        _actions.Add(a)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "WarpStyle"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result type is the warp style type, which Execute also uses to wrap the value.
            Return PhotoshopPsWarpStyleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.warpstyle"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return WarpStyleResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "warpstyle"
        End Get
    End Property

    Public Class action_textitem_warpstyle
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsWarpStyleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A step is accepted only when the previous result carries the text item type id.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' Late-bound access; a subject without WarpStyle raises an error only when this line
            ' runs.
            Dim obj As Object = subject.WarpStyle
            accessor.result = PhotoshopPsWarpStyleType.Result(obj)
            ' The accessor is marked resolved once its result is set.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
