' Exposes a TextColor element that reads the TextColor value from any of three Photoshop option
' objects and returns it as an RGB colour result. InitializeMetadata registers three nested
' actions, one per subject type, and SubjectTypeIds lists the same three ids joined by commas.
' Each action's CanHandle accepts only its own type id from the previous result. The matching
' action's Execute then reads the colour, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' MEF Export lets composition discover this resolver as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class TextColorResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Each action added here needs its type id in SubjectTypeIds, and a new subject type needs
    ''' both a new action class and a new entry there.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_gallerycustomcoloroptions_textcolor = _
            New action_gallerycustomcoloroptions_textcolor(ResolverActionAttributes.None)
        _actions.Add(action_gallerycustomcoloroptions_textcolor)
        Dim action_gallerysecurityoptions_textcolor = _
            New action_gallerysecurityoptions_textcolor(ResolverActionAttributes.None)
        _actions.Add(action_gallerysecurityoptions_textcolor)
        Dim action_picturepackageoptions_textcolor = _
            New action_picturepackageoptions_textcolor(ResolverActionAttributes.None)
        _actions.Add(action_picturepackageoptions_textcolor)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "TextColor"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Joined with commas and no spaces, giving three ids in the same order as the actions
            ' registered above.
            Return PhotoshopGalleryCustomColorOptionsType.Id _
                 + "," + PhotoshopGallerySecurityOptionsType.Id _
                 + "," + PhotoshopPicturePackageOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' A single result type serves all three actions, each of which wraps with
            ' PhotoshopRGBColorType.Result.
            Return PhotoshopRGBColorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.textcolor"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "textcolor"
        End Get
    End Property

    ''' <summary>
    ''' Handles gallery custom colour options; its Execute is identical to the other two actions
    ''' apart from the subject it accepts.
    ''' </summary>
    Public Class action_gallerycustomcoloroptions_textcolor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerycustomcoloroptions", attributes, PhotoshopGalleryCustomColorOptionsType.Id, PhotoshopRGBColorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Compares against the previous result's type id only; the resolver, scope and context
            ' arguments are not used.
            If accessor.prev.result.TypeId = PhotoshopGalleryCustomColorOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' The colour is wrapped without conversion; accessor.prev must be set before this
            ' runs.
            Dim o = subject.TextColor
            accessor.result = PhotoshopRGBColorType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Handles gallery security options the same way; only the type id in the constructor and
    ''' CanHandle differs.
    ''' </summary>
    Public Class action_gallerysecurityoptions_textcolor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerysecurityoptions", attributes, PhotoshopGallerySecurityOptionsType.Id, PhotoshopRGBColorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGallerySecurityOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim o = subject.TextColor
            accessor.result = PhotoshopRGBColorType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Handles picture package options; keep its constructor id and CanHandle id the same, or it
    ''' would register one type and accept another.
    ''' </summary>
    Public Class action_picturepackageoptions_textcolor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, PhotoshopRGBColorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim o = subject.TextColor
            accessor.result = PhotoshopRGBColorType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
