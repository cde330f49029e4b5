' Defines a set of resolvers that each read one late-bound member, named like the resolver, from
' the object produced by the previous step of an element access chain, and wrap that value as a
' typed result. Each resolver class is exported for composition as an IElementResolver. In
' InitializeMetadata it registers one nested action per subject type it supports. An action's
' CanHandle compares the previous step's result TypeId with the subject type id it gave its base
' constructor. Its Execute reads the member, wraps it with the result type's Result helper, stores
' it on the accessor, marks the accessor resolved and returns that same value. SubjectTypeIds and
' ResultTypeIds list, comma-separated, the ids used by the registered actions, so they must be
' kept in step with InitializeMetadata whenever an action is added or removed.
Imports cyrevan.script.common

#Region "Bounds"

''' <summary>
''' The Export attribute lets a composition container that gathers IElementResolver exports find
''' this resolver without explicit registration. It serves the Bounds member for three subject
''' types, and every one of them yields an array result.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
            Public Class BoundsResolver : Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Handles Bounds when the previous step yielded an art layer. The base constructor receives
    ''' the action name, its attributes, the subject type id that CanHandle also tests, and the
    ''' result type id.
    ''' </summary>
    Public Class action_artlayer_bounds : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, ArrayType.Id)
        End Sub
        ''' <summary>
        ''' Requires accessor.prev and its result to be set, because it reads the previous step's
        ''' TypeId directly. Example: with a previous TypeId equal to PhotoshopLayerSetType.Id this
        ''' returns False here and True in action_layerset_bounds, so that action accepts the
        ''' subject instead.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Execute does not repeat the type check, so it relies on CanHandle having returned True
        ''' first. The wrapped value is both stored on the accessor and returned to the caller.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The subject whose member is read is the raw object held by the previous step's
            ' result.
            Dim obj As Object = accessor.prev.result.obj
            ' Late-bound member access on an Object, which requires Option Strict Off. If the
            ' subject has no Bounds member, the call fails at run time with a missing-member
            ' exception rather than at compile time.
            Dim bounds As Object = obj.Bounds
            ' The raw value is wrapped by ArrayType.Result, matching the ArrayType.Id declared to
            ' the base constructor and listed in ResultTypeIds.
            accessor.result = ArrayType.Result(bounds)
            ' The result is assigned before the step is marked resolved, so the accessor is not
            ' flagged as done while it still lacks a value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Same pattern as the art layer action, keyed on PhotoshopLayerSetType.Id for both the base
    ''' constructor and CanHandle.
    ''' </summary>
    Public Class action_layerset_bounds : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, ArrayType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim bounds As Object = obj.Bounds
            accessor.result = ArrayType.Result(bounds)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Same pattern for a selection subject; the selection is read through the same late-bound
    ''' Bounds member.
    ''' </summary>
    Public Class action_selection_bounds : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, ArrayType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim bounds As Object = obj.Bounds
            accessor.result = ArrayType.Result(bounds)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Registers the three actions in the order their ids appear in SubjectTypeIds. Each action is
    ''' constructed with 0 passed as its ResolverActionAttributes.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_artlayer_bounds(0))
        _actions.Add(New action_layerset_bounds(0))
        _actions.Add(New action_selection_bounds(0))
    End Sub

    ''' <summary>
    ''' Name matches the member that every action of this resolver reads.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Bounds"
        End Get
    End Property

    ''' <summary>
    ''' Comma-joined list with one subject type id per registered action. With ids a, b and c the
    ''' result is "a,b,c", so adding an action means appending its id here as well.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id & "," & PhotoshopLayerSetType.Id & "," & PhotoshopSelectionType.Id
        End Get
    End Property

    ''' <summary>
    ''' Holds a single id, because all three actions produce ArrayType.Id.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return ArrayType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so the id can be read without an instance.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.bounds"
        End Get
    End Property
    ''' <summary>
    ''' The instance-level TypeId returns the shared Id, so both paths give the same string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' A single lowercase key equal to Name in lowercase.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "bounds"
        End Get
    End Property
End Class

#End Region

#Region "B"

''' <summary>
''' Resolver for the B member of a Lab color subject, producing a double. It has one action, so
''' SubjectTypeIds and ResultTypeIds each hold a single id with no comma.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
                Public Class BResolver : Inherits AbstractPhotoshopResolver

    Public Class action_labcolor_b : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("labcolor", attributes, PhotoshopLabColorType.Id, DoubleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLabColorType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Reads B late-bound and hands the raw Object to DoubleType.Result without its own
        ''' conversion, so any coercion is left to that helper.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim b As Object = obj.B
            accessor.result = DoubleType.Result(b)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Only one action is registered, matching the single id in SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_labcolor_b(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "B"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopLabColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.b"
        End Get
    End Property
    ''' <summary>
    ''' Returns the shared Id, keeping instance and shared lookups identical.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "b"
        End Get
    End Property
End Class

#End Region

#Region "BrightnessResolver"

''' <summary>
''' Resolver for Brightness whose result type depends on the subject: camera raw open options yield
''' an integer, while HSB color yields a double.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
            Public Class BrightnessResolver : Inherits AbstractPhotoshopResolver

    Public Class action_camerarawopenoptions_brightness : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Wraps the value with IntegerType.Result, unlike the HSB action, which reads a member of
        ''' the same name but uses DoubleType.Result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim brightness As Object = obj.Brightness
            accessor.result = IntegerType.Result(brightness)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_hsbcolor_brightness : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("hsbcolor", attributes, PhotoshopHSBColorType.Id, DoubleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopHSBColorType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' The same member name produces a Double here, because this action declared DoubleType.Id
        ''' as its result type.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim value As Object = obj.Brightness
            accessor.result = DoubleType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' The order is camera raw options, then HSB color; SubjectTypeIds and ResultTypeIds use the
    ''' same order.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_camerarawopenoptions_brightness(0))
        _actions.Add(New action_hsbcolor_brightness(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Brightness"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopCameraRAWOpenOptionsType.Id & "," & PhotoshopHSBColorType.Id
        End Get
    End Property

    ''' <summary>
    ''' Lists both result types, Integer then Double, because the two actions differ: Integer for
    ''' camera raw open options and Double for HSB color.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id & "," & DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.brightness"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "brightness"
        End Get
    End Property
End Class

#End Region

#Region "ByteOrder"

''' <summary>
''' Resolver for ByteOrder on raw-format open options and TIFF save options. Both actions produce
''' PhotoshopPsByteOrderTypeType.Id, so ResultTypeIds holds one id.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
            Public Class ByteOrderResolver : Inherits AbstractPhotoshopResolver


    Public Class action_rawformatopenoptions_byteorder : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("rawformatopenoptions", attributes, PhotoshopRawFormatOpenOptionsType.Id, PhotoshopPsByteOrderTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopRawFormatOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Reads ByteOrder late-bound from the options object and passes the unconverted value to
        ''' PhotoshopPsByteOrderTypeType.Result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim byteorder As Object = obj.ByteOrder
            accessor.result = PhotoshopPsByteOrderTypeType.Result(byteorder)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_tiffsaveoptions_byteorder : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, PhotoshopPsByteOrderTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Same steps as the raw-format action; only the subject type tested in CanHandle differs.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim byteorder As Object = obj.ByteOrder
            accessor.result = PhotoshopPsByteOrderTypeType.Result(byteorder)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Two actions, each tied to a distinct subject type id, registered in the order of
    ''' SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_rawformatopenoptions_byteorder(0))
        _actions.Add(New action_tiffsaveoptions_byteorder(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ByteOrder"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Two ids joined by one comma, in registration order.
            Return PhotoshopRawFormatOpenOptionsType.Id & "," & PhotoshopTiffSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsByteOrderTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.byteorder"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "byteorder"
        End Get
    End Property
End Class

#End Region

#Region "Capitalization"

''' <summary>
''' Resolver for the Capitalization member of a text item; the value is wrapped as
''' PhotoshopPsCaseType.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
            Public Class CapitalizationResolver : Inherits AbstractPhotoshopResolver

    Public Class action_textitem_capitalization : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsCaseType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Follows the same flow as the other actions: read the member late-bound, wrap it, store
        ''' it, mark the step resolved and return the value.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim Capitalization As Object = obj.Capitalization
            accessor.result = PhotoshopPsCaseType.Result(Capitalization)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_textitem_capitalization(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Capitalization"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsCaseType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.capitalization"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "capitalization"
        End Get
    End Property
End Class

#End Region

#Region "Caption"

''' <summary>
''' Resolver for Caption across four subject types with two result shapes. The contact sheet and
''' both gallery option objects yield a Boolean, while document info yields a string.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
            Public Class CaptionResolver : Inherits AbstractPhotoshopResolver

    Public Class action_contactsheetoptions_caption : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' The raw value goes to BooleanType.Result with no explicit conversion, unlike the string
        ''' case below.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim caption As Object = obj.Caption
            accessor.result = BooleanType.Result(caption)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Of the four Caption actions, only this one converts with CStr before wrapping, because its
    ''' result type is StringType rather than BooleanType.
    ''' </summary>
    Public Class action_documentinfo_caption : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim caption As Object = obj.Caption
            ' CStr converts the late-bound value to String before StringType.Result. If the member
            ' returns a value that cannot be converted to a string, CStr throws an
            ' InvalidCastException here.
            accessor.result = StringType.Result(CStr(caption))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_galleryimagesoptions_caption : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Identical to the contact sheet action except for the subject type tested in CanHandle.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim caption As Object = obj.Caption
            accessor.result = BooleanType.Result(caption)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_gallerythumbnailoptions_caption : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim caption As Object = obj.Caption
            accessor.result = BooleanType.Result(caption)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Registers four actions in the same order as SubjectTypeIds. ResultTypeIds lists each
    ''' distinct result type once.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_contactsheetoptions_caption(0))
        _actions.Add(New action_documentinfo_caption(0))
        _actions.Add(New action_galleryimagesoptions_caption(0))
        _actions.Add(New action_gallerythumbnailoptions_caption(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Caption"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The concatenation continues onto the next line; with four ids w, x, y and z the
            ' result is "w,x,y,z".
            Return PhotoshopContactSheetOptionsType.Id & "," & PhotoshopDocumentInfoType.Id & "," & PhotoshopGalleryImagesOptionsType.Id &
                "," & PhotoshopGalleryThumbnailOptionsType.Id
        End Get
    End Property

    ''' <summary>
    ''' Boolean appears once although three actions produce it, so this string lists distinct result
    ''' types rather than one entry per action.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id & "," & StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.caption"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "caption"
        End Get
    End Property
End Class

#End Region

#Region "CaptionWriter"

''' <summary>
''' Resolver for CaptionWriter on document info, returning a string. It shares its subject type with
''' the document info Caption action but reads a different member.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
            Public Class CaptionWriterResolver : Inherits AbstractPhotoshopResolver
    Public Class action_documentinfo_captionwriter : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Converts with CStr before wrapping, the same way the document info Caption action does,
        ''' so a value that cannot be converted throws here.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.obj
            Dim captionwriter As Object = obj.CaptionWriter
            accessor.result = StringType.Result(CStr(captionwriter))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' A single action, matching the lone id in SubjectTypeIds and ResultTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_documentinfo_captionwriter(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "CaptionWriter"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.captionwriter"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' The key is the lowercase form of Name, as it is for every resolver in this file.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "captionwriter"
        End Get
    End Property
End Class

#End Region
