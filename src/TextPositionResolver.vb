''' <summary>
''' Resolves the TextPosition value for two subject kinds, gallery security options and picture
''' package options, and MEF exports it as an IElementResolver. InitializeMetadata registers one
''' nested action per subject. Each action's CanHandle compares the previous step's result type id
''' with its own subject type. Its Execute then reads TextPosition from that object, wraps it and
''' flags the accessor resolved. Both actions wrap with the same gallery-security text-position
''' result type, so ResultTypeIds names one id while SubjectTypeIds names two.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class TextPositionResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The gallery-security action is added first and the picture-package action second; each
    ''' accepts only its own subject type id.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'method public com.adobe.photoshop.PsGallerySecurityTextPositionType getTextPosition()
        Dim action As action_gallerysecurityoptions_textposition = New action_gallerysecurityoptions_textposition(0)
        _actions.Add(action)

        'method public com.adobe.photoshop.PsGallerySecurityTextPositionType getTextPosition()
        Dim action2 As action_picturepackageoptions_textposition = New action_picturepackageoptions_textposition(0)
        _actions.Add(action2)

    End Sub

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "TextPosition"
        End Get

    End Property

    ''' <summary>
    ''' Joins the two subject ids with a comma and no spaces, one for each action registered in
    ''' InitializeMetadata.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String

        Get
            Return PhotoshopGallerySecurityOptionsType.Id + "," + PhotoshopPicturePackageOptionsType.Id
        End Get

    End Property

    ''' <summary>
    ''' Only one id appears here because the picture-package action also wraps its value with the
    ''' gallery-security text-position type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String

        Get
            Return PhotoshopPsGallerySecurityTextPositionTypeType.Id
        End Get

    End Property

    Public Shared ReadOnly Property Id As String

        Get
            Return "photoshop.textposition"
        End Get

    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "textposition"
        End Get

    End Property
    ''' <summary>
    ''' Takes the gallery-security-options subject, and passes that name, its type id and the
    ''' text-position result id to the base constructor.
    ''' </summary>
    Public Class action_gallerysecurityoptions_textposition
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("gallerysecurityoptions", attributes, PhotoshopGallerySecurityOptionsType.Id, PhotoshopPsGallerySecurityTextPositionTypeType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only when the previous result's TypeId equals the gallery-security-options id;
        ''' otherwise the other registered action may match.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopGallerySecurityOptionsType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Reads TextPosition from the object held by the previous step, which CanHandle has
        ''' confirmed is gallery security options.
        ''' </summary>
        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.TextPosition

            accessor.result = PhotoshopPsGallerySecurityTextPositionTypeType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
    ''' <summary>
    ''' Matches picture package options instead. Apart from the subject name and the type id it
    ''' compares, it is the same as the gallery-security action.
    ''' </summary>
    Public Class action_picturepackageoptions_textposition
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, PhotoshopPsGallerySecurityTextPositionTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            ' Compares against the picture-package-options type id, so it accepts the second of
            ' the two subjects this resolver lists.
            If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.TextPosition

            ' Wraps with the gallery-security text-position type too, so callers see one result
            ' type whichever subject supplied the value.
            accessor.result = PhotoshopPsGallerySecurityTextPositionTypeType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
