' Turns property values read from Photoshop objects into typed results for a chain of element
' resolvers. Each exported resolver fills its inherited _actions list in InitializeMetadata with
' one nested action per source type it accepts. For each action, CanHandle checks whether the
' previous element's result has that action's type id. Execute then reads one property from that
' result's object, wraps it with BooleanType.Result or ObjectType.Result, stores it on the
' accessor and flags it resolved. The four resolvers differ only in the property read, the
' accepted type ids and the result type, so their nested action classes all repeat one pattern.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes the class under the IElementResolver contract, so a
''' composition container can find it without a direct reference. The other three resolvers in this
''' file are exported the same way.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class EmbedColorProfileResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers one action per save-options type that carries an EmbedColorProfile value, eight in
    ''' all. These match the eight ids joined in SubjectTypeIds, so a type added in one place needs
    ''' a matching entry in the other.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Every action in this file is built with attributes 0, which goes straight through to the
        ' ElementResolverAction constructor.
        Dim action_dcs1_saveoptions_embedcolorprofile As New action_dcs1_saveoptions_embedcolorprofile(0)
        _actions.Add(action_dcs1_saveoptions_embedcolorprofile)

        Dim action_dcs2_saveoptions_embedcolorprofile As New action_dcs2_saveoptions_embedcolorprofile(0)
        _actions.Add(action_dcs2_saveoptions_embedcolorprofile)

        Dim action_epssaveoptions_embedcolorprofile As New action_epssaveoptions_embedcolorprofile(0)
        _actions.Add(action_epssaveoptions_embedcolorprofile)

        Dim action_jpegsaveoptions_embedcolorprofile As New action_jpegsaveoptions_embedcolorprofile(0)
        _actions.Add(action_jpegsaveoptions_embedcolorprofile)

        Dim action_pdfsaveoptions_embedcolorprofile As New action_pdfsaveoptions_embedcolorprofile(0)
        _actions.Add(action_pdfsaveoptions_embedcolorprofile)

        Dim action_photoshopsaveoptions_embedcolorprofile As New action_photoshopsaveoptions_embedcolorprofile(0)
        _actions.Add(action_photoshopsaveoptions_embedcolorprofile)

        Dim action_pictfilesaveoptions_embedcolorprofile As New action_pictfilesaveoptions_embedcolorprofile(0)
        _actions.Add(action_pictfilesaveoptions_embedcolorprofile)

        Dim action_tiffsaveoptions_embedcolorprofile As New action_tiffsaveoptions_embedcolorprofile(0)
        _actions.Add(action_tiffsaveoptions_embedcolorprofile)

    End Sub


    ''' <summary>
    ''' Display name of the resolver, kept separate from the dotted Id used as its type identifier.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "EmbedColorProfile"
        End Get
    End Property

    ''' <summary>
    ''' Joins the eight subject type ids with commas and no spaces, in the same order as the actions
    ''' registered in InitializeMetadata.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return _
            PhotoshopDCS1_SaveOptionsType.Id + "," + _
            PhotoshopDCS2_SaveOptionsType.Id + "," + _
            PhotoshopEPSSaveOptionsType.Id + "," + _
            PhotoshopJPEGSaveOptionsType.Id + "," + _
            PhotoshopPDFSaveOptionsType.Id + "," + _
            PhotoshopPhotoshopSaveOptionsType.Id + "," + _
            PhotoshopPICTFileSaveOptionsType.Id + "," + _
            PhotoshopTiffSaveOptionsType.Id

        End Get
    End Property

    ''' <summary>
    ''' All eight actions yield a Boolean, so one result id covers the whole resolver.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so the id can be read from the class without an instance; TypeId returns the same
    ''' string for instances.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return ("photoshop.embedcolorprofile")
        End Get
    End Property

    ''' <summary>
    ''' Instance view of the shared Id, for code that holds only an IElementResolver reference.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' A single lowercase key, returned as a plain string rather than a list.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "embedcolorprofile"
        End Get
    End Property


    ''' <summary>
    ''' Action for DCS 1 save options. The seven nested actions that follow repeat it, changing only
    ''' the name string, the subject type id and the object the property is read from.
    ''' </summary>
    Public Class action_dcs1_saveoptions_embedcolorprofile
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' Passes a short name, the attributes, the subject type id this action accepts and the
            ' result type id it yields. The subject id must match the one tested in CanHandle.
            MyBase.New("dcs1_saveoptions", attributes, PhotoshopDCS1_SaveOptionsType.Id, BooleanType.Id)
        End Sub


        ''' <summary>
        ''' Accepts the accessor only when the previous element's result carries the DCS 1
        ''' save-options type id; nothing else about the accessor is checked.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' In Visual Basic, Not binds more loosely than =, so this reads Not (a = b). A
            ' mismatch returns False, and a match falls through to True. String equality here
            ' follows the file's Option Compare setting.
            If Not accessor.prev.result.TypeId = PhotoshopDCS1_SaveOptionsType.Id Then Return False
            Return True

        End Function


        ''' <summary>
        ''' Execute does no type check of its own. It expects to run only after CanHandle has
        ''' accepted the same accessor, because it reads EmbedColorProfile from the previous
        ''' result's object directly.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The subject is the object carried by the previous element's result, the same result
            ' whose TypeId CanHandle tested.
            Dim pdcs1_saveoptions = accessor.prev.result.Obj

            Dim v As Object
            ' The raw value is held as Object and passed to BooleanType.Result, which builds the
            ' typed result.
            v = pdcs1_saveoptions.EmbedColorProfile

            ' The result is written to the accessor as well as returned, so it stays reachable
            ' through the accessor in the same way these actions read accessor.prev.result.
            accessor.result = BooleanType.Result(v)
            ' The flag is set only after a result has been stored, so on this path resolved is
            ' never true without a result in place.
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class


    ''' <summary>
    ''' Same as the DCS 1 action but bound to the DCS 2 save-options type id. The id in the
    ''' constructor and the id tested in CanHandle must stay equal.
    ''' </summary>
    Public Class action_dcs2_saveoptions_embedcolorprofile
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dcs2_saveoptions", attributes, PhotoshopDCS2_SaveOptionsType.Id, BooleanType.Id)
        End Sub


        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The same mismatch test as in the DCS 1 action; change it together with the id passed
            ' to MyBase.New above.
            If Not accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id Then Return False
            Return True

        End Function


        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim pdcs2_saveoptions = accessor.prev.result.Obj

            Dim v As Object
            v = pdcs2_saveoptions.EmbedColorProfile

            accessor.result = BooleanType.Result(v)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class


    ''' <summary>
    ''' EPS variant of the pattern; only the subject type id and the name string differ.
    ''' </summary>
    Public Class action_epssaveoptions_embedcolorprofile
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("epssaveoptions", attributes, PhotoshopEPSSaveOptionsType.Id, BooleanType.Id)
        End Sub


        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.prev.result.TypeId = PhotoshopEPSSaveOptionsType.Id Then Return False
            Return True

        End Function


        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim pepssaveoptions = accessor.prev.result.Obj

            Dim v As Object
            ' The property name is the same across all eight actions; only the source object's
            ' type changes.
            v = pepssaveoptions.EmbedColorProfile

            accessor.result = BooleanType.Result(v)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class


    ''' <summary>
    ''' JPEG variant, with the same constructor arguments, type test and Boolean wrapping as the
    ''' others.
    ''' </summary>
    Public Class action_jpegsaveoptions_embedcolorprofile
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("jpegsaveoptions", attributes, PhotoshopJPEGSaveOptionsType.Id, BooleanType.Id)
        End Sub


        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.prev.result.TypeId = PhotoshopJPEGSaveOptionsType.Id Then Return False
            Return True

        End Function


        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim pjpegsaveoptions = accessor.prev.result.Obj

            Dim v As Object
            v = pjpegsaveoptions.EmbedColorProfile

            accessor.result = BooleanType.Result(v)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class


    ''' <summary>
    ''' PDF variant. The actions in EmbedFontsResolver and EmbedThumbnailResolver accept the same
    ''' PDF type id but read other properties, so one PDF object can feed all three resolvers.
    ''' </summary>
    Public Class action_pdfsaveoptions_embedcolorprofile
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub


        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then Return False
            Return True

        End Function


        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim ppdfsaveoptions = accessor.prev.result.Obj

            Dim v As Object
            v = ppdfsaveoptions.EmbedColorProfile

            accessor.result = BooleanType.Result(v)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class


    ''' <summary>
    ''' Variant for Photoshop's own save-options type; otherwise identical to the actions above.
    ''' </summary>
    Public Class action_photoshopsaveoptions_embedcolorprofile
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("photoshopsaveoptions", attributes, PhotoshopPhotoshopSaveOptionsType.Id, BooleanType.Id)
        End Sub


        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.prev.result.TypeId = PhotoshopPhotoshopSaveOptionsType.Id Then Return False
            Return True

        End Function


        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim pphotoshopsaveoptions = accessor.prev.result.Obj

            Dim v As Object
            v = pphotoshopsaveoptions.EmbedColorProfile

            accessor.result = BooleanType.Result(v)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class


    ''' <summary>
    ''' PICT file variant; otherwise identical to the actions above.
    ''' </summary>
    Public Class action_pictfilesaveoptions_embedcolorprofile
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pictfilesaveoptions", attributes, PhotoshopPICTFileSaveOptionsType.Id, BooleanType.Id)
        End Sub


        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.prev.result.TypeId = PhotoshopPICTFileSaveOptionsType.Id Then Return False
            Return True

        End Function


        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim ppictfilesaveoptions = accessor.prev.result.Obj

            Dim v As Object
            v = ppictfilesaveoptions.EmbedColorProfile

            accessor.result = BooleanType.Result(v)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class


    ''' <summary>
    ''' TIFF variant, the last action registered in InitializeMetadata and the last id in
    ''' SubjectTypeIds.
    ''' </summary>
    Public Class action_tiffsaveoptions_embedcolorprofile
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, BooleanType.Id)
        End Sub


        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then Return False
            Return True

        End Function


        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim ptiffsaveoptions = accessor.prev.result.Obj

            Dim v As Object
            v = ptiffsaveoptions.EmbedColorProfile

            ' Like every action in this resolver, this one wraps with BooleanType.Result, matching
            ' the id returned by ResultTypeIds.
            accessor.result = BooleanType.Result(v)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

End Class


''' <summary>
''' Resolver with a single action that reads EmbedFonts from PDF save options. It follows the same
''' pattern as EmbedColorProfileResolver with one subject type.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class EmbedFontsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Only one action is registered here, so SubjectTypeIds below is a single id with no commas.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_pdfsaveoptions_embedfonts As New action_pdfsaveoptions_embedfonts(0)
        _actions.Add(action_pdfsaveoptions_embedfonts)

    End Sub


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "EmbedFonts"
        End Get
    End Property

    ''' <summary>
    ''' Must name the same type id that the one action accepts in its constructor and CanHandle.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' A distinct dotted id per resolver keeps TypeId values apart, even where two
            ' resolvers accept the same subject type.
            Return ("photoshop.embedfonts")
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "embedfonts"
        End Get
    End Property


    ''' <summary>
    ''' Same constructor arguments as the PDF action in EmbedColorProfileResolver. The two are told
    ''' apart by the resolver that owns them and the property each reads.
    ''' </summary>
    Public Class action_pdfsaveoptions_embedfonts
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub


        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Rejects any previous result whose type id is not the PDF save-options id.
            If Not accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then Return False
            Return True

        End Function


        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim ppdfsaveoptions = accessor.prev.result.Obj

            Dim v As Object
            ' Reads EmbedFonts instead of EmbedColorProfile; the wrapping and the resolved flag
            ' work exactly as in the earlier actions.
            v = ppdfsaveoptions.EmbedFonts

            accessor.result = BooleanType.Result(v)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

End Class


''' <summary>
''' Same single-action shape as EmbedFontsResolver, reading EmbedThumbnail from the same PDF
''' save-options type.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class EmbedThumbnailResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_pdfsaveoptions_embedthumbnail As New action_pdfsaveoptions_embedthumbnail(0)
        _actions.Add(action_pdfsaveoptions_embedthumbnail)

    End Sub


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "EmbedThumbnail"
        End Get
    End Property

    ''' <summary>
    ''' A single subject type id, matched by the one action registered in InitializeMetadata.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return ("photoshop.embedthumbnail")
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "embedthumbnail"
        End Get
    End Property


    ''' <summary>
    ''' As with the other PDF actions, this depends on CanHandle having confirmed the PDF type id
    ''' before Execute runs.
    ''' </summary>
    Public Class action_pdfsaveoptions_embedthumbnail
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub


        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then Return False
            Return True

        End Function


        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim ppdfsaveoptions = accessor.prev.result.Obj

            Dim v As Object
            ' The only line that separates this action from the EmbedFonts one; it is read as
            ' Object and then converted by BooleanType.Result.
            v = ppdfsaveoptions.EmbedThumbnail

            accessor.result = BooleanType.Result(v)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

End Class


''' <summary>
''' Differs from the three resolvers above in two ways: its subject is a layer set, and its value is
''' wrapped as a generic object rather than a Boolean.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class EnabledChannelsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_layerset_enabledchannels As New action_layerset_enabledchannels(0)
        _actions.Add(action_layerset_enabledchannels)

    End Sub


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "EnabledChannels"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The layer-set type id, which must match the id passed to the action's constructor
            ' and the one tested in its CanHandle.
            Return PhotoshopLayerSetType.Id
        End Get
    End Property

    ''' <summary>
    ''' ObjectType here must agree with the result id given to the action's constructor and with the
    ''' wrapper used in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return ObjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return ("photoshop.enabledchannels")
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "enabledchannels"
        End Get
    End Property


    Public Class action_layerset_enabledchannels
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' Declares ObjectType.Id as the result type, in line with ResultTypeIds above.
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, ObjectType.Id)
        End Sub


        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The same mismatch test as elsewhere, against the layer-set type id.
            If Not accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then Return False
            Return True

        End Function


        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The subject is the layer-set object carried by the previous result, which CanHandle
            ' has already matched by type id.
            Dim players = accessor.prev.result.Obj

            Dim v As Object
            ' EnabledChannels is passed on as read, with no Boolean conversion, since the result
            ' type is a generic object.
            v = players.EnabledChannels

            ' Uses ObjectType.Result instead of BooleanType.Result, matching ResultTypeIds. It
            ' then stores the result and sets resolved, in the same order as the other actions.
            accessor.result = ObjectType.Result(v)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

End Class
