' Reads the WarpDirection of a Photoshop text item and returns it as a Photoshop direction value
' in script element resolution. One nested action is registered. When the previous step's result
' has the text item type id, Execute reads the property from the underlying object. It converts
' the value with PhotoshopPsDirectionType.Result before storing it on the accessor.
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.common

''' <summary>
''' MEF discovers the resolver through this IElementResolver export.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class WarpDirectionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_textitem_warpdirection(Nothing)
        _actions.Add(a)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "WarpDirection"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is the Photoshop direction type, so later steps see a typed result rather
            ' than a plain Object.
            Return PhotoshopPsDirectionType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.warpdirection"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return WarpDirectionResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "warpdirection"
        End Get
    End Property

    Public Class action_textitem_warpdirection
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsDirectionType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Text items are the only accepted subject; any other previous result type is refused.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' Fetched by late binding on the text item's runtime object.
            Dim obj As Object = subject.WarpDirection
            accessor.result = PhotoshopPsDirectionType.Result(obj)
            ' The accessor is flagged resolved once its result holds the wrapped direction.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
