' Reads the Resolution property from any of ten Photoshop option or document objects and wraps the
' value as a script result. InitializeMetadata registers one nested action per subject type. Each
' action's CanHandle accepts the prior step's result only when its TypeId equals that action's
' subject type id. Its Execute then reads Resolution from the wrapped object through late binding.
' Eight actions wrap the value as DoubleType, while the PICT save and Targa save actions wrap it
' as their bits-per-pixel types, which is why ResultTypeIds lists three ids. Every Execute marks
' the accessor resolved and returns the result it stores.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' resolve <resolution> content of
''' 1. bitmapconversionoptions
''' 2. camerarawopenoptions
''' 3. contactsheetoptions
''' 4. document
''' 5. epsopenoptions
''' 6. pdfopenoptions
''' 7. photocdopenoptions
''' 8. pictfilesaveoptions
''' 9. picturepackageoptions
''' 10. targasaveoptions
''' to
''' 1. PsBitmapConversionResolutionType.result.result
''' 2. PsCameraRAWOpenResolutionType.result.result
''' 3. PsContactSheetResolutionType.result.result
''' 4. PsDocResolutionType.result.result
''' 5. PsEPSOpenResolutionType.result.result
''' 6. PsPDFOpenResolutionType.result.result
''' 7. PsPhotoCDOpenResolutionType.result.result
''' 8. PsPICTBitsPerPixelsType.result.result
''' 9. PsPackageResolutionType.result.result
''' 10. PsTargaBitsPerPixelsType.result.result
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))>
Public Class ResolutionResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers ten actions, each built with ResolverActionAttributes.None, unlike the
    ''' method-style resolvers that pass FileSystemCall and Method.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        'bitmapconversionoptions.Resolution as PSDoubleType
        Dim action1 As New action_bitmapconversionoptions_resolution(ResolverActionAttributes.None) ' first action added needs to be the super or most general
        _actions.Add(action1) ' actions added later are usually more specific

        ' Each later action tests a different subject type id in CanHandle, so the registration
        ' list and SubjectTypeIds must be kept in step.
        Dim action2 As New action_camerarawopenoptions_resolution(ResolverActionAttributes.None)
        _actions.Add(action2)

        Dim action3 As New action_contactsheetoptions_resolution(ResolverActionAttributes.None)
        _actions.Add(action3)

        ' Document is the one subject here that is not an options object, yet it is handled
        ' exactly like the others.
        Dim action4 As New action_document_resolution(ResolverActionAttributes.None)
        _actions.Add(action4)

        Dim action5 As New action_epsopenoptions_resolution(ResolverActionAttributes.None)
        _actions.Add(action5)

        Dim action6 As New action_pdfopenoptions_resolution(ResolverActionAttributes.None)
        _actions.Add(action6)

        Dim action7 As New action_photocdopenoptions_resolution(ResolverActionAttributes.None)
        _actions.Add(action7)

        ' This action and the Targa one are the only two whose result is not a DoubleType.
        Dim action8 As New action_pictfilesaveoptions_resolution(ResolverActionAttributes.None)
        _actions.Add(action8)

        Dim action9 As New action_picturepackageoptions_resolution(ResolverActionAttributes.None)
        _actions.Add(action9)

        ' Last one registered; its result type is the Targa bits-per-pixel type.
        Dim action10 As New action_targasaveoptions_resolution(ResolverActionAttributes.None)
        _actions.Add(action10)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Resolution"
        End Get
    End Property

    ''' <summary>
    ''' A comma-separated list with one id per registered action, in the same order
    ''' InitializeMetadata adds them. A new subject needs both a new action and an entry here.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopBitmapConversionOptionsType.Id + "," + _
            PhotoshopCameraRAWOpenOptionsType.Id + "," + _
            PhotoshopContactSheetOptionsType.Id + "," + _
            PhotoshopDocumentType.Id + "," + _
            PhotoshopEPSOpenOptionsType.Id + "," + _
            PhotoshopPDFOpenOptionsType.Id + "," + _
            PhotoshopPhotoCDOpenOptionsType.Id + "," + _
            PhotoshopPICTFileSaveOptionsType.Id + "," + _
            PhotoshopPicturePackageOptionsType.Id + "," + _
            PhotoshopTargaSaveOptionsType.Id
        End Get
    End Property

    ''' <summary>
    ''' Only three ids are listed. DoubleType covers eight actions, and the PICT and Targa
    ''' bits-per-pixel types cover the pictfilesaveoptions and targasaveoptions actions.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return DoubleType.Id + "," + _
            PhotoshopPsPICTBitsPerPixelsType.Id + "," + _
            PhotoshopPsTargaBitsPerPixelsType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            ' Shared, so it can be read without an instance; TypeId returns the same string.
            Return "photoshop.resolution"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "resolution"
        End Get
    End Property

    ''' <summary>
    ''' bitmapconversionoptions.Resolution
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_bitmapconversionoptions_resolution
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The first argument is the action's key string. The subject and result ids are the
            ' ones CanHandle tests and Execute wraps with.
            MyBase.New("bitmapconversionoptions", attributes, PhotoshopBitmapConversionOptionsType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Assumes accessor.prev and its result are set, since both are dereferenced with no
            ' null check. Matching is by exact TypeId equality, so any other id returns False.
            If accessor.prev.result.TypeId = PhotoshopBitmapConversionOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. bitmapconversionoptions.Resolution
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Takes the underlying object held by the previous step's result.
            Dim obj As Object = accessor.prev.result.Obj

            ' This is a late-bound property read, so the member is looked up at run time. An
            ' object lacking Resolution throws here, and nothing in Execute catches it.
            Dim bitmapconversionoptions_resolution = obj.Resolution

            ' Example: options whose Resolution reads 300 give DoubleType.Result(300), which is
            ' stored on the accessor and also returned.
            accessor.result = DoubleType.Result(bitmapconversionoptions_resolution)
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

    ''' <summary>
    ''' camerarawopenoptions.Resolution
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_camerarawopenoptions_resolution
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject id is the camera RAW open options type, and the result is a double.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' True only when the preceding step produced a camera RAW open options result; a
            ' TypeId from any of the other nine subjects returns False.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. camerarawopenoptions.Resolution
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' Read without conversion; DoubleType.Result receives whatever the late-bound call
            ' returns.
            Dim camerarawopenoptions_resolution = obj.Resolution

            accessor.result = DoubleType.Result(camerarawopenoptions_resolution)
            ' Setting resolved marks the accessor finished before the result goes back to the
            ' caller.
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

    ''' <summary>
    ''' contactsheetoptions.Resolution
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_contactsheetoptions_resolution
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The contact sheet options type is the subject, and the result id is DoubleType to
            ' match Execute.
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Needs a previous result to exist; only the contact sheet options TypeId passes.
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. contactsheetoptions.Resolution
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' Resolved by name at run time on the COM object; the value is not cached between
            ' calls.
            Dim contactsheetoptions_resolution = obj.Resolution

            ' Example: a contact sheet Resolution of 150 becomes DoubleType.Result(150).
            accessor.result = DoubleType.Result(contactsheetoptions_resolution)
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

    ''' <summary>
    ''' document.Resolution
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_document_resolution
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject id is the document type, the same id the RevealAll resolver uses for its
            ' document action.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only a prior result typed as a Photoshop document.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. document.Resolution
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' Reads the document's Resolution straight from the COM object on every execution.
            Dim document_resolution = obj.Resolution

            ' Example: a document at 72 yields DoubleType.Result(72), returned unchanged by
            ' Execute.
            accessor.result = DoubleType.Result(document_resolution)
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

    ''' <summary>
    ''' epsopenoptions.Resolution
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_epsopenoptions_resolution
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' EPS open options are the subject; the value is reported as a double.
            MyBase.New("epsopenoptions", attributes, PhotoshopEPSOpenOptionsType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Compares the previous result's TypeId with the EPS open options id and nothing else.
            If accessor.prev.result.TypeId = PhotoshopEPSOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. epsopenoptions.Resolution
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' Late-bound read; the member must exist on whatever object the previous result wraps.
            Dim epsopenoptions_resolution = obj.Resolution

            ' The wrapped double is the value both stored on the accessor and returned.
            accessor.result = DoubleType.Result(epsopenoptions_resolution)
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

    ''' <summary>
    ''' pdfopenoptions.Resolution
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_pdfopenoptions_resolution
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' PDF open options are the subject, with a double result id.
            MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A mismatch on TypeId leaves this action out, so Execute is reached only for PDF open
            ' options subjects.
            If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. pdfopenoptions.Resolution
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' No conversion or range check is applied to the value read here.
            Dim pdfopenoptions_resolution = obj.Resolution

            ' Example: a PDF open Resolution of 300 becomes DoubleType.Result(300).
            accessor.result = DoubleType.Result(pdfopenoptions_resolution)
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

    ''' <summary>
    ''' photocdopenoptions.Resolution
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_photocdopenoptions_resolution
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Photo CD open options are the subject, with a double result id.
            MyBase.New("photocdopenoptions", attributes, PhotoshopPhotoCDOpenOptionsType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Exact TypeId equality with the Photo CD open options id; accessor.prev must already
            ' be set.
            If accessor.prev.result.TypeId = PhotoshopPhotoCDOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. photocdopenoptions.Resolution
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' Read through late binding; a failure propagates out of Execute with resolved still
            ' unset by this call.
            Dim photocdopenoptions_resolution = obj.Resolution

            ' The value is wrapped as a double, like the first seven actions.
            accessor.result = DoubleType.Result(photocdopenoptions_resolution)
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

    ''' <summary>
    ''' pictfilesaveoptions.Resolution
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_pictfilesaveoptions_resolution
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Unlike the double actions, the result id passed here is the PICT bits-per-pixel
            ' type.
            MyBase.New("pictfilesaveoptions", attributes, PhotoshopPICTFileSaveOptionsType.Id, PhotoshopPsPICTBitsPerPixelsType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only a prior result typed as PICT file save options.
            If accessor.prev.result.TypeId = PhotoshopPICTFileSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. pictfilesaveoptions.Resolution
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' The property read is the same Resolution member as in the other actions; only the
            ' wrapper type differs.
            Dim pictfilesaveoptions_resolution = obj.Resolution

            ' The value read from PICT save options is wrapped by PhotoshopPsPICTBitsPerPixelsType
            ' rather than DoubleType, so its result TypeId differs from the eight double actions.
            accessor.result = PhotoshopPsPICTBitsPerPixelsType.Result(pictfilesaveoptions_resolution)
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

    ''' <summary>
    ''' picturepackageoptions.Resolution
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_picturepackageoptions_resolution
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Picture package options are the subject, with a double result id.
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the picture package options TypeId on the previous result passes.
            If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. picturepackageoptions.Resolution
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' Late-bound read, uncaught on failure, like every Resolution action here.
            Dim picturepackageoptions_resolution = obj.Resolution

            ' Example: a package Resolution of 200 gives DoubleType.Result(200).
            accessor.result = DoubleType.Result(picturepackageoptions_resolution)
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

    ''' <summary>
    ''' targasaveoptions.Resolution
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_targasaveoptions_resolution
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The result id is the Targa bits-per-pixel type, matching the wrapper used in
            ' Execute.
            MyBase.New("targasaveoptions", attributes, PhotoshopTargaSaveOptionsType.Id, PhotoshopPsTargaBitsPerPixelsType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only a prior result typed as Targa save options.
            If accessor.prev.result.TypeId = PhotoshopTargaSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. targasaveoptions.Resolution
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' Same late-bound Resolution read as the other nine actions.
            Dim targasaveoptions_resolution = obj.Resolution

            ' Wrapped as PhotoshopPsTargaBitsPerPixelsType, so callers see that type id rather
            ' than DoubleType.
            accessor.result = PhotoshopPsTargaBitsPerPixelsType.Result(targasaveoptions_resolution)
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

End Class
