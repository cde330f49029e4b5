' Exposes a SubPathItems element that takes a Photoshop path item from the preceding step and
' returns its SubPathItems collection as a typed result. InitializeMetadata registers one nested
' action. CanHandle accepts it only when the previous result carries the path-item type id, and
' Execute reads the member, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' MEF Export lets composition discover this resolver as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class SubPathItemsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_pathitem_subpathitems = _
            New action_pathitem_subpathitems(ResolverActionAttributes.None)
        _actions.Add(action_pathitem_subpathitems)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SubPathItems"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPathItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopSubPathItemsType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared so other code can refer to this resolver's key without an instance; TypeId returns
    ''' the same string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.subpathitems"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "subpathitems"
        End Get
    End Property

    Public Class action_pathitem_subpathitems
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, PhotoshopSubPathItemsType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The value is wrapped unconverted, and resolved is set before returning, so the
            ' accessor holds the same result object that the method returns.
            Dim subject = accessor.prev.result.Obj
            Dim o = subject.SubPathItems
            accessor.result = PhotoshopSubPathItemsType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
