' Returns the VisitedLinkColor of Photoshop gallery custom color options as an RGB color result in
' script element resolution. Its single nested action is registered in InitializeMetadata. For a
' step whose previous result is gallery custom color options, Execute reads the color from that
' object. It wraps the color through PhotoshopRGBColorType.Result and stores it on the accessor
' with resolved set.
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class VisitedLinkColorResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_gallerycustomcoloroptions_visitedlinkcolor(Nothing)
        _actions.Add(a)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "VisitedLinkColor"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopGalleryCustomColorOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is a Photoshop RGB color type rather than a Boolean or numeric type.
            Return PhotoshopRGBColorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.visitedlinkcolor"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return VisitedLinkColorResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "visitedlinkcolor"
        End Get
    End Property

    Public Class action_gallerycustomcoloroptions_visitedlinkcolor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids here mirror SubjectTypeIds and ResultTypeIds.
            MyBase.New("gallerycustomcoloroptions", attributes, PhotoshopGalleryCustomColorOptionsType.Id, PhotoshopRGBColorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The gate is the previous result's TypeId alone; scope and context are not examined.
            If accessor.prev.result.TypeId = PhotoshopGalleryCustomColorOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' The color object is fetched by late binding and handed directly to the RGB color
            ' wrapper.
            Dim obj As Object = subject.VisitedLinkColor
            accessor.result = PhotoshopRGBColorType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
