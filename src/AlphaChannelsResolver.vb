' Exposes a Boolean AlphaChannels property of nine save-options types to the script engine. The
' class is exported through MEF as an IElementResolver. Its InitializeMetadata fills the inherited
' _actions list with one nested action per options type. When a script runs, an action's CanHandle
' checks the type id of the previous result in the accessor chain. Execute then reads
' AlphaChannels from that result's object and stores it as a Boolean result. SubjectTypeIds and
' the action list name the same nine types in the same order.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes this class under the IElementResolver contract, so a
''' composition container that imports that contract can discover it by type rather than by direct
''' construction.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class AlphaChannelsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Being Shared, this id can be read without an instance, and TypeId returns the same string,
    ''' so the two always agree.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.alphachannels"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' Registers one action per supported options type in the inherited _actions list, each built
    ''' with the same attributes value 0. To keep the resolver consistent, a new options type needs
    ''' an action here and a matching id in SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_bmpsaveoptions_alphachannels(0))
        _actions.Add(New action_pdfsaveoptions_alphachannels(0))
        _actions.Add(New action_photoshopsaveoptions_alphachannels(0))
        _actions.Add(New action_pictfilesaveoptions_alphachannels(0))
        _actions.Add(New action_pixarsaveoptions_alphachannels(0))
        _actions.Add(New action_rawsaveoptions_alphachannels(0))
        _actions.Add(New action_sgirgbsaveoptions_alphachannels(0))
        _actions.Add(New action_targasaveoptions_alphachannels(0))
        _actions.Add(New action_tiffsaveoptions_alphachannels(0))
    End Sub
    ''' <summary>
    ''' Mixed-case display name, spelled like the property every action reads.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "AlphaChannels"
        End Get
    End Property
    ''' <summary>
    ''' Comma-joined list of the nine subject type ids with no spaces: nine ids give eight
    ''' separators, so the first two join as the BMP id, a comma, then the PDF id. The order follows
    ''' the action registration in InitializeMetadata.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return _
                PhotoshopBMPSaveOptionsType.Id _
                & "," & PhotoshopPDFSaveOptionsType.Id _
                & "," & PhotoshopPhotoshopSaveOptionsType.Id _
                & "," & PhotoshopPICTFileSaveOptionsType.Id _
                & "," & PhotoshopPixarSaveOptionsType.Id _
                & "," & PhotoshopRawSaveOptionsType.Id _
                & "," & PhotoshopSGIRGBSaveOptionsType.Id _
                & "," & PhotoshopTargaSaveOptionsType.Id _
                & "," & PhotoshopTiffSaveOptionsType.Id
        End Get
    End Property
    ''' <summary>
    ''' Every nested action produces a Boolean, so this single id covers all nine.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return _
                BooleanType.Id
        End Get
    End Property
    ''' <summary>
    ''' Lower-case key string, differing from Name only in case.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "alphachannels"
        End Get
    End Property

    ''' <summary>
    ''' Handles BMP save options: it claims a step only when the previous result carries that type
    ''' id, then reads its AlphaChannels.
    ''' </summary>
    Public Class action_bmpsaveoptions_alphachannels
        Inherits ElementResolverAction

        ''' <summary>
        ''' Passes the key "bmpsaveoptions", the given attributes, the subject type id and the
        ''' Boolean result id to the base action.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("bmpsaveoptions", attributes, PhotoshopBMPSaveOptionsType.Id, BooleanType.Id)
        End Sub
        ''' <summary>
        ''' Only the previous result's type id is compared. Each nested action tests a different id,
        ''' so at most one action in this resolver accepts a given subject.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopBMPSaveOptionsType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The subject is typed Object, so the next line is late bound: AlphaChannels is looked
            ' up on the runtime object, and a missing member raises an exception at run time
            ' rather than failing at compile time.
            Dim subject As Object = accessor.prev.result.obj
            Dim value As Object = subject.AlphaChannels
            ' BooleanType.Result wraps the raw value into a typed result. The accessor is then
            ' flagged resolved, and that same result is returned to the caller.
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' PDF counterpart of the BMP action, keyed "pdfsaveoptions" and matching only
    ''' PhotoshopPDFSaveOptionsType.Id; its Execute body is identical.
    ''' </summary>
    Public Class action_pdfsaveoptions_alphachannels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.obj
            Dim value As Object = subject.AlphaChannels
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' Native Photoshop save-options variant, keyed "photoshopsaveoptions"; it accepts only
    ''' PhotoshopPhotoshopSaveOptionsType.Id.
    ''' </summary>
    Public Class action_photoshopsaveoptions_alphachannels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("photoshopsaveoptions", attributes, PhotoshopPhotoshopSaveOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPhotoshopSaveOptionsType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.obj
            Dim value As Object = subject.AlphaChannels
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' PICT file variant, keyed "pictfilesaveoptions"; it reads AlphaChannels the same late-bound
    ''' way.
    ''' </summary>
    Public Class action_pictfilesaveoptions_alphachannels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pictfilesaveoptions", attributes, PhotoshopPICTFileSaveOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPICTFileSaveOptionsType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.obj
            Dim value As Object = subject.AlphaChannels
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' Pixar variant, keyed "pixarsaveoptions", accepting only PhotoshopPixarSaveOptionsType.Id.
    ''' </summary>
    Public Class action_pixarsaveoptions_alphachannels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pixarsaveoptions", attributes, PhotoshopPixarSaveOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPixarSaveOptionsType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.obj
            Dim value As Object = subject.AlphaChannels
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' Raw variant, keyed "rawsaveoptions", with the same read-only Boolean result.
    ''' </summary>
    Public Class action_rawsaveoptions_alphachannels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("rawsaveoptions", attributes, PhotoshopRawSaveOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopRawSaveOptionsType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.obj
            Dim value As Object = subject.AlphaChannels
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' SGI RGB variant, keyed "sgirgbsaveoptions", accepting only
    ''' PhotoshopSGIRGBSaveOptionsType.Id.
    ''' </summary>
    Public Class action_sgirgbsaveoptions_alphachannels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("sgirgbsaveoptions", attributes, PhotoshopSGIRGBSaveOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSGIRGBSaveOptionsType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.obj
            Dim value As Object = subject.AlphaChannels
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' Targa variant, keyed "targasaveoptions", with the same late-bound read.
    ''' </summary>
    Public Class action_targasaveoptions_alphachannels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("targasaveoptions", attributes, PhotoshopTargaSaveOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTargaSaveOptionsType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.obj
            Dim value As Object = subject.AlphaChannels
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' TIFF variant and the last of the nine, keyed "tiffsaveoptions"; it matches the final id in
    ''' SubjectTypeIds.
    ''' </summary>
    Public Class action_tiffsaveoptions_alphachannels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.obj
            Dim value As Object = subject.AlphaChannels
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
