' Exposes the ContactInfo text of a gallery banner options object to the script engine as a
' resolver exported through MEF under IElementResolver. InitializeMetadata registers a single
' action, and the engine-facing properties name the resolver and declare a gallery-banner-options
' subject with a string result. At run time the action checks the type of the previous step's
' result, reads ContactInfo from that result's object and stores it on the accessor as a string
' result.
Option Explicit On
Option Strict Off

Imports cyrevan.script.common
Imports System
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class ContactInfoResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' The single action is created with attribute value 0 and added to the inherited _actions
        ' list; without this Add no action would be registered for the resolver.
        Dim action_gallerybanneroptions_contactinfo = New action_gallerybanneroptions_contactinfo(CType(0, ResolverActionAttributes))
        _actions.Add(action_gallerybanneroptions_contactinfo)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ContactInfo"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Must agree with the subject type given to the action's constructor and tested in
            ' CanHandle; the three are kept in step by hand.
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
            Return "photoshop.contactinfo"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "contactinfo"
        End Get
    End Property

    Class action_gallerybanneroptions_contactinfo
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerybanneroptions", attributes, PhotoshopGalleryBannerOptionsType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only when the preceding element resolved to a gallery banner options object;
            ' any other TypeId, such as a string result, gives False.
            If (accessor.prev.result.TypeId = PhotoshopGalleryBannerOptionsType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' The value is converted with CStr before wrapping, so the stored result is a String,
            ' matching the StringType declared in ResultTypeIds.
            Dim result = subject.ContactInfo
            accessor.result = StringType.Result(CStr(result))
            ' resolved is set only after result has been stored, so this method never marks the
            ' accessor resolved without a value; the same object is then returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' End Of Action

End Class ' End of Reslver
