' Reads the SecurityOptions object from a gallery-options subject and yields it as a gallery
' security-options element. The resolver is exported for MEF and registers one action. That
' action's CanHandle accepts only a previous result typed as gallery options. Execute wraps the
' property value with PhotoshopGallerySecurityOptionsType.Result, so the result carries that type
' id. An element that follows in the chain can then select a resolver whose CanHandle checks for
' gallery security options.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class SecurityOptionsResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_galleryoptions_securityoptions As ResolverActionAttributes = 0
        ' One action with a zero attributes value is built and added. It is the resolver's only
        ' registration.
        Dim a As New action_galleryoptions_securityoptions(action_galleryoptions_securityoptions)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SecurityOptions"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopGalleryOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Advertises the gallery security-options type id rather than a primitive, since the
            ' result is an object that later steps can act on.
            Return PhotoshopGallerySecurityOptionsType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.securityoptions"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
#End Region

#Region "Actionbar"
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "securityoptions"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_galleryoptions_securityoptions : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, PhotoshopGallerySecurityOptionsType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Declines any previous result whose type id is not gallery options.
            If accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim val = obj.SecurityOptions
            ' The wrapper attaches the security-options type id to the object read from the
            ' property, and that wrapper becomes the accessor's result.
            accessor.result = PhotoshopGallerySecurityOptionsType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
