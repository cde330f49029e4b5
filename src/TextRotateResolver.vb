''' <summary>
''' Resolves the TextRotate value for gallery security options and picture package options, and MEF
''' exports it as an IElementResolver. InitializeMetadata registers one nested action for each
''' subject. Each action accepts only when the previous step's result type id equals its subject.
''' Its Execute reads TextRotate, wraps it and sets the accessor's result and resolved flag. Both
''' actions wrap with the gallery-security text-rotate type, so one result id is published against
''' two subject ids.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class TextRotateResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Order of registration is gallery security, then picture package; their CanHandle checks use
    ''' different subject types.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'method public com.adobe.photoshop.PsGallerySecurityTextRotateType getTextRotate()
        Dim action As action_gallerysecurityoptions_textrotate = New action_gallerysecurityoptions_textrotate(0)
        _actions.Add(action)

        'method public com.adobe.photoshop.PsGallerySecurityTextRotateType getTextRotate()
        Dim action2 As action_picturepackageoptions_textrotate = New action_picturepackageoptions_textrotate(0)
        _actions.Add(action2)

    End Sub

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "TextRotate"
        End Get

    End Property

    ''' <summary>
    ''' Comma-joined, with no spaces, from the two subject ids served by the actions below.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String

        Get
            Return PhotoshopGallerySecurityOptionsType.Id + "," + PhotoshopPicturePackageOptionsType.Id
        End Get

    End Property

    ''' <summary>
    ''' A single result id because both actions wrap with the gallery-security text-rotate type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String

        Get
            Return PhotoshopPsGallerySecurityTextRotateTypeType.Id
        End Get

    End Property

    Public Shared ReadOnly Property Id As String

        Get
            Return "photoshop.textrotate"
        End Get

    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "textrotate"
        End Get

    End Property
    ''' <summary>
    ''' Serves gallery-security-options subjects, passing that name, subject id and text-rotate
    ''' result id to the base action.
    ''' </summary>
    Public Class action_gallerysecurityoptions_textrotate
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("gallerysecurityoptions", attributes, PhotoshopGallerySecurityOptionsType.Id, PhotoshopPsGallerySecurityTextRotateTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            ' Only a previous result typed as gallery security options is accepted.
            If accessor.prev.result.TypeId = PhotoshopGallerySecurityOptionsType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Relies on CanHandle having confirmed the subject type before TextRotate is read from
        ''' prev.result.Obj.
        ''' </summary>
        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.TextRotate

            accessor.result = PhotoshopPsGallerySecurityTextRotateTypeType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
    ''' <summary>
    ''' Picture-package counterpart; only the subject name and the type id it compares differ from
    ''' the action above.
    ''' </summary>
    Public Class action_picturepackageoptions_textrotate
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, PhotoshopPsGallerySecurityTextRotateTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            ' Matches the second listed subject, picture package options.
            If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.TextRotate

            ' Reuses the gallery-security text-rotate result type, so both subjects yield the same
            ' result type id.
            accessor.result = PhotoshopPsGallerySecurityTextRotateTypeType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
