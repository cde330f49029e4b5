''' <summary>
''' Returns the Text string of either gallery security options or picture package options, and MEF
''' exports it as an IElementResolver. InitializeMetadata registers one nested action per subject
''' kind. Each action checks that the previous step's result type id is its own subject. It then
''' reads Text from that object, wraps it as a string result and flags the accessor resolved. Both
''' subject ids appear in SubjectTypeIds, and ResultTypeIds names the common string type.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class TextResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Adds the gallery-security action first, then the picture-package one; each matches only its
    ''' own subject type id.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'method public String getText()
        Dim action As action_gallerysecurityoptions_text = New action_gallerysecurityoptions_text(0)
        _actions.Add(action)

        'method public String getText()
        Dim action2 As action_picturepackageoptions_text = New action_picturepackageoptions_text(0)
        _actions.Add(action2)

    End Sub

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "Text"
        End Get

    End Property

    ''' <summary>
    ''' Two subject ids joined by a single comma, one for each action added in InitializeMetadata.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String

        Get
            Return PhotoshopGallerySecurityOptionsType.Id + "," + PhotoshopPicturePackageOptionsType.Id
        End Get

    End Property

    ''' <summary>
    ''' Both actions produce plain strings, so the common StringType id is the only result type
    ''' listed.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String

        Get
            Return cyrevan.script.common.StringType.Id
        End Get

    End Property

    Public Shared ReadOnly Property Id As String

        Get
            Return "photoshop.text"
        End Get

    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "text"
        End Get

    End Property
    Public Class action_gallerysecurityoptions_text
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("gallerysecurityoptions", attributes, PhotoshopGallerySecurityOptionsType.Id, cyrevan.script.common.StringType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only for a previous result typed as gallery security options.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopGallerySecurityOptionsType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Expects a gallery-security-options object from the previous step, as checked by
        ''' CanHandle, and reads its Text.
        ''' </summary>
        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.Text

            ' The text is wrapped in the common string result type, stored on the accessor and
            ' flagged resolved, then returned.
            accessor.result = cyrevan.script.common.StringType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
    ''' <summary>
    ''' Same as the gallery-security action except that it names and matches the
    ''' picture-package-options subject.
    ''' </summary>
    Public Class action_picturepackageoptions_text
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, cyrevan.script.common.StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            ' Accepts only a previous result whose type id is the picture-package-options id.
            If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.Text

            ' Wraps the picture-package text in the same string result type as the other action.
            accessor.result = cyrevan.script.common.StringType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
