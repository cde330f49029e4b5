' Steps from a Photoshop sub-path item to its PathPoints collection, exported through MEF as an
' IElementResolver. InitializeMetadata registers the single action. The action accepts a step only
' when the previous result carries the sub-path-item type id. Execute reads PathPoints by late
' binding and wraps the value with the path-points type, so later steps that match on that id can
' continue the chain.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PathPointsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_subpathitem_pathpoints(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PathPoints"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSubPathItemType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPathPointsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pathpoints"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pathpoints"
        End Get
    End Property

    Public Class action_subpathitem_pathpoints
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("subpathitem", attributes, PhotoshopSubPathItemType.Id, PhotoshopPathPointsType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision uses only the previous result's type id; any arguments are ignored.
            If accessor.prev.result.TypeId = PhotoshopSubPathItemType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound property access on Object, so a missing member throws at run time.
            Dim res As Object = obj.PathPoints
            accessor.result = PhotoshopPathPointsType.Result(res)
            ' The accessor is marked resolved only after the result has been wrapped and stored.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
