' Reads SiteName from an object whose previous result is typed PhotoshopGalleryBannerOptionsType
' and returns it as a StringType result. InitializeMetadata registers the single action, whose
' CanHandle gates on the previous result's TypeId and whose Execute performs the read and marks
' the accessor resolved. Name, SubjectTypeIds and ResultTypeIds restate the same mapping from
' gallery banner options to string that the action's constructor receives.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class SiteNameResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_gallerybanneroptions_sitename
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerybanneroptions", attributes, PhotoshopGalleryBannerOptionsType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's TypeId is compared; resolver, scope and context are
            ' ignored, so any element after a gallery banner options value qualifies.
            If accessor.prev.result.TypeId = PhotoshopGalleryBannerOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim obj = accessor.prev.result.Obj
            Dim ret = obj.SiteName
            ' The value is wrapped without conversion or checks, and the same wrapped object is
            ' both stored on the accessor and returned.
            accessor.result = StringType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_gallerybanneroptions_sitename = New action_gallerybanneroptions_sitename(Nothing)
        _actions.Add(action_gallerybanneroptions_sitename)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "SiteName"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopGalleryBannerOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.sitename"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "sitename"
        End Get
    End Property
End Class
