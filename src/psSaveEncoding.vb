' Defines integer constants as MEF-exported resolvers, one class per constant, all built the same
' way. InitializeMetadata adds a single action_noparam marked AccessConstant, and CanHandle
' accepts only a parameterless access. Execute returns IntegerType.Result with a fixed number,
' storing it on the accessor and flagging it resolved. Three constants (psBinary 1, psAscii 3,
' psJPEGHigh 5) take PhotoshopPsSaveEncodingType.Id as their subject, and the other twelve take
' PhotoshopPsSaveDocumentTypeType.Id. Each class keeps its action's ids, SubjectTypeIds,
' ResultTypeIds, Id, TypeId and Name in step as separate literals, so a change to one must be
' copied to the others by hand.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute lets MEF composition find this class as an IElementResolver; without it the
''' constant is not offered through composition.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psAsciiResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Each resolver class declares its own nested action_noparam, so the name repeats across this
    ''' file without clashing.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The third and fourth arguments mirror SubjectTypeIds and ResultTypeIds below: the
            ' subject is PhotoshopPsSaveEncodingType.Id and the result is IntegerType.Id.
            MyBase.New("noparam", attributes, PhotoshopPsSaveEncodingType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a bare reference to the constant qualifies; an access that passes arguments
            ' gets False, and Execute is not reached through this action.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Fixed value 3. For example, a parameterless psAscii access passes CanHandle and
            ' resolves to IntegerType.Result(3); scope and context are not read.
            Dim result As Result = IntegerType.Result(3)
            accessor.result = result
            ' The object returned below is the same one stored in accessor.result, so the caller
            ' and the accessor see one result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' AccessConstant is used by every resolver in this file, as opposed to the None passed by
        ' the PsSaveDocumentType resolver.
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            ' Name matches the last segment of Id apart from case: psAscii versus
            ' photoshop.pssaveencoding.psascii.
            Return "psAscii"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Must stay IntegerType.Id because Execute builds its result with IntegerType.Result.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveEncodingType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Shared, so the id can be read without an instance; TypeId below returns this same
            ' text, which keeps static and instance lookups equal.
            Return "photoshop.pssaveencoding.psascii"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Every resolver in this file returns the key constant, unlike the pssavedocumenttype
            ' key used by the type resolver itself.
            Return "constant"
        End Get
    End Property

End Class

''' <summary>
''' Same shape as psAscii, with subject PhotoshopPsSaveEncodingType.Id; only the value, Name and Id
''' differ.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBinaryResolver
    Inherits AbstractPhotoshopResolver

    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids here must agree with SubjectTypeIds and ResultTypeIds
            ' further down in this class.
            MyBase.New("noparam", attributes, PhotoshopPsSaveEncodingType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Declines any access with parameters, exactly as the other constants do.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 1, the lowest of the three encoding constants (psBinary 1, psAscii 3,
            ' psJPEGHigh 5).
            Dim result As Result = IntegerType.Result(1)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' A single action in _actions is the only way this resolver matches.
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBinary"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveEncodingType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The three encoding constants share the prefix photoshop.pssaveencoding. followed by
            ' the lower-cased Name.
            Return "photoshop.pssaveencoding.psbinary"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

''' <summary>
''' The last of the three constants whose subject is PhotoshopPsSaveEncodingType.Id.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psJPEGHighResolver
    Inherits AbstractPhotoshopResolver

    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveEncodingType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' True only when accessor.Has0Params is True; any parameters make this return False.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 5. Trace: a bare psJPEGHigh access passes CanHandle, and Execute stores
            ' IntegerType.Result(5) and marks the accessor resolved.
            Dim result As Result = IntegerType.Result(5)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            ' Lower-cased, this Name forms the last segment of Id, psjpeghigh.
            Return "psJPEGHigh"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveEncodingType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pssaveencoding.psjpeghigh"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

'11:PsSaveDocumentTypePICTResourceFormat 
<Export(GetType(IElementResolver))>
Public Class psPICTResourceFormatSaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' From this class on, the action's third argument and SubjectTypeIds both switch from the
    ''' encoding type to PhotoshopPsSaveDocumentTypeType.Id; the result type stays IntegerType.Id.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the document type id, the same id the PsSaveDocumentType resolver
            ' produces as its result.
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 11. Trace: Has0Params is True, so CanHandle returns True and Execute returns
            ' IntegerType.Result(11).
            Dim result As Result = IntegerType.Result(11)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' As with every constant here, one AccessConstant action is registered when metadata is
        ' initialized.
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPICTResourceFormatSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Must match the subject id passed to the action constructor above.
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The prefix photoshop.pssavedocumenttype. equals the Id text of
            ' PsSaveDocumentTypeResolver followed by a dot; the tail is Name in lower case.
            Return "photoshop.pssavedocumenttype.pspictresourceformatsave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

'12:PsSaveDocumentTypePixarFormat 
<Export(GetType(IElementResolver))>
Public Class psPixarSaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Same pattern as the PICT constant; only the value, Name and Id change.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Parameterless access only, so a call with arguments is not answered by this
            ' constant.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 12, returned on every successful parameterless access.
            Dim result As Result = IntegerType.Result(12)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPixarSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Must stay IntegerType.Id to match the IntegerType.Result built in Execute.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Name psPixarSave lower-cased gives the tail pspixarsave.
            Return "photoshop.pssavedocumenttype.pspixarsave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class
'13:PsSaveDocumentTypePNGFormat 
<Export(GetType(IElementResolver))>
Public Class psPNGSaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A document-type constant resolving to the integer 13.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Same gate as the other constants: accessor.Has0Params alone decides.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 13, stored on the accessor before the accessor is marked resolved.
            Dim result As Result = IntegerType.Result(13)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPNGSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The id follows the document-type prefix plus the lower-cased Name, pspngsave.
            Return "photoshop.pssavedocumenttype.pspngsave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

''' <summary>
''' Sits between the 13 and 14 constants in this file yet returns 27; file order has no bearing on
''' any value, since each value is a literal in Execute.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPortableBitmapSaveResolver
    Inherits AbstractPhotoshopResolver

    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids are the same as those of the other document-type constants.
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 27; a parameterless psPortableBitmapSave access yields IntegerType.Result(27).
            Dim result As Result = IntegerType.Result(27)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPortableBitmapSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Tail psportablebitmapsave, the lower-cased Name.
            Return "photoshop.pssavedocumenttype.psportablebitmapsave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

'14:PsSaveDocumentTypePhotoshopRawFormat 
<Export(GetType(IElementResolver))>
Public Class psRawSaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A document-type constant resolving to the integer 14.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a parameterless access resolves to the constant; anything else returns False.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 14, the next literal after the 13 used by psPNGSave.
            Dim result As Result = IntegerType.Result(14)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psRawSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The lower-cased Name psRawSave gives the tail psrawsave.
            Return "photoshop.pssavedocumenttype.psrawsave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

'15:PsSaveDocumentTypeScitexCTFormat 
<Export(GetType(IElementResolver))>
Public Class psScitexCTSaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A document-type constant resolving to the integer 15.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 15; nothing from scope, context or resolver affects it.
            Dim result As Result = IntegerType.Result(15)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Registering the action here is what gives CanHandle and Execute a path to run for this
        ' constant.
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psScitexCTSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Tail psscitexctsave, matching Name apart from case.
            Return "photoshop.pssavedocumenttype.psscitexctsave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

'16:PsSaveDocumentTypeTargaFormat 
<Export(GetType(IElementResolver))>
Public Class psTargaSaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A document-type constant resolving to the integer 16.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Declines accesses that carry parameters.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 16. Trace: a bare psTargaSave access gives IntegerType.Result(16), stored on
            ' the accessor and then returned.
            Dim result As Result = IntegerType.Result(16)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psTargaSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Tail pstargasave, matching Name apart from case.
            Return "photoshop.pssavedocumenttype.pstargasave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

'17:PsSaveDocumentTypeTIFFFormat 
<Export(GetType(IElementResolver))>
Public Class psTIFFSaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A document-type constant resolving to the integer 17.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Parameterless access only, as with every constant in this file.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 17, the highest of the run 11 to 17 in this file.
            Dim result As Result = IntegerType.Result(17)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psTIFFSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Kept as IntegerType.Id because the result is built with IntegerType.Result.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Tail pstiffsave, the lower-cased Name.
            Return "photoshop.pssavedocumenttype.pstiffsave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

'28:PsSaveDocumentTypeWavefrontRLAFormat 
<Export(GetType(IElementResolver))>
Public Class psWavefrontRLASaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A document-type constant resolving to 28; the values jump from 17 to 28 because each one is
    ''' a separate literal, not a counter.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' True only when accessor.Has0Params is True.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 28, returned on any successful parameterless access.
            Dim result As Result = IntegerType.Result(28)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psWavefrontRLASave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Tail pswavefrontrlasave, the lower-cased Name.
            Return "photoshop.pssavedocumenttype.pswavefrontrlasave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class
'29:PsSaveDocumentTypeSGIRGBFormat 
<Export(GetType(IElementResolver))>
Public Class psSGIRGBSaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A document-type constant resolving to the integer 29.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accesses with parameters are refused here.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 29; the accessor keeps the same Result object that Execute returns.
            Dim result As Result = IntegerType.Result(29)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psSGIRGBSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Tail pssgirgbsave, matching Name apart from case.
            Return "photoshop.pssavedocumenttype.pssgirgbsave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

'30:PsSaveDocumentTypeSoftImageFormat 
<Export(GetType(IElementResolver))>
Public Class psSoftImageSaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A document-type constant resolving to the integer 30.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Same Has0Params gate as the other constants.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 30.
            Dim result As Result = IntegerType.Result(30)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psSoftImageSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Tail pssoftimagesave, the lower-cased Name.
            Return "photoshop.pssavedocumenttype.pssoftimagesave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class
'31:PsSaveDocumentTypeWirelessBMPFormat 
<Export(GetType(IElementResolver))>
Public Class psWirelessBitmapSaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The last document-type constant in this file, resolving to 31.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Parameterless access only; anything else returns False.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 31. Trace: a bare psWirelessBitmapSave access passes CanHandle and yields
            ' IntegerType.Result(31).
            Dim result As Result = IntegerType.Result(31)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.AccessConstant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psWirelessBitmapSave"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Must equal the subject id given to this class's action constructor.
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Tail pswirelessbitmapsave, matching Name apart from case.
            Return "photoshop.pssavedocumenttype.pswirelessbitmapsave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Same constant key as every other resolver in this file.
            Return "constant"
        End Get
    End Property

End Class
