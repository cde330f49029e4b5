Imports System.ComponentModel.Composition
Imports cyrevan.script.photoshop
Imports cyrevan.script.common

''' <summary>
''' There is one resolver per save file format, each exported to MEF on its own. All of them share
''' subject PhotoshopPsSaveDocumentTypeType and result IntegerType, and differ only in Name, Id and
''' the number Execute returns. Adding a format means copying a class and changing those three
''' together.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psAliasPIXSaveResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Export places this class under the IElementResolver contract, so a MEF container that
    ''' imports IElementResolver finds it alongside every other class here. This override attaches
    ''' the resolver's single action. The unqualified name action_noparam binds to the class nested
    ''' in psAliasPIXSaveResolver, because Visual Basic resolves a nested type before any same-named
    ''' type elsewhere. So every resolver here builds its own action, even though all the nested
    ''' classes share one name.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' This is the same flag pair as the save-behavior constants, combined with +. It acts as
        ' Or only while ShowNoParamProperty and NoParam have no bits in common.
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        ' Nothing else in this class touches _actions, so this Add is the only place in the class
        ' where an action is attached.
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psAliasPIXSave"
        End Get
    End Property
    ''' <summary>
    ''' ResultTypeIds returns a single id string despite its plural name. Here it names IntegerType,
    ''' which matches the IntegerType.Result that Execute builds.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject id is read from PhotoshopPsSaveDocumentTypeType.Id on each call rather
            ' than copied into a literal, so it follows any change to that type's id.
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' Id is Shared, so code can read psAliasPIXSaveResolver.Id without creating an instance.
    ''' TypeId below hands the same string to callers that hold one.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            ' The Id is the lowercased Name under "photoshop.pssavedocumenttype". TypeId returns
            ' it unchanged, so editing Name alone leaves Name and TypeId out of step.
            Return "photoshop.pssavedocumenttype.psaliaspixsave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' TypeId forwards to the Shared Id, so the id literal exists once. The type-level and
            ' instance-level views cannot drift apart; only Name is held separately.
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' Every format constant uses the "constant" image key, as the save-behavior constants
            ' do. Only the object resolver has a key of its own.
            Return "constant"
        End Get
    End Property
    ''' <summary>
    ''' The nested action holds the constant's value. Only the attribute flags come in from outside;
    ''' the action name "noparam" and both type ids are fixed inside the constructor.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids repeat the enclosing class's SubjectTypeIds and
            ' ResultTypeIds. Keep both in step if a constant is moved under another type.
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' The verdict rests on the accessor alone. Resolver, scope and context are not read, so
        ''' the same accessor gets the same answer in any scope or context.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only zero parameters are handled. An access with arguments fails CanHandle and is
            ' left unresolved by this action.
            If accessor.Has0Params Then Return True

            ' Reached for any accessor whose Has0Params is False.
            Return False
        End Function
        ''' <summary>
        ''' Execute does not recheck the parameter count, because the zero-parameter rule lives only
        ''' in CanHandle. A caller that skipped CanHandle would still get 25 for an accessor that
        ''' has arguments.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 25 is the editor's numeric code for this format. Across this file the codes are 1,
            ' 2, 3, 4, 6, 7, 8, 10, 18, 19, 25 and 26: not in declaration order and with gaps. So
            ' no code follows from a class's position, and each one has to be entered
            ' individually.
            Dim result As Result = IntegerType.Result(25)

            ' The value goes onto the accessor first and the flag second. So once Execute returns,
            ' an accessor marked resolved already holds this Result.
            accessor.result = result
            accessor.resolved = True
            ' The object returned is read back from accessor.result, not from the local variable.
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' This is the BMP format constant. It follows the same single-action pattern as every class in
''' this file.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psBMPSaveResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Here action_noparam means psBMPSaveResolver.action_noparam. The flag sum is the same one
    ''' each resolver in this file passes.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            ' Lowercasing "psBMPSave" turns the capitals B, M, P and S into small letters and
            ' gives "psbmpsave", which is the last segment of Id below.
            Return "psBMPSave"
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
            ' This is "photoshop.pssavedocumenttype." followed by "psbmpsave". Any edit to the
            ' Name spelling has to be mirrored here by hand.
            Return "photoshop.pssavedocumenttype.psbmpsave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An accessor with no parameters passes. One with any parameter falls through to the
            ' False below.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 2 is also the value of psAlwaysSave. Both are plain integers, so nothing in the
            ' returned value records which set it came from.
            Dim result As Result = IntegerType.Result(2)

            accessor.result = result
            accessor.resolved = True
            ' The code 2 is left on the accessor and also returned, so both routes give the caller
            ' the same integer.
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' This is the GIF format constant. Name, Id and the returned code must be changed as one unit.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psCompuServeGIFSaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            ' The Name spells out "CompuServeGIF", so the Id segment is the longer
            ' "pscompuservegifsave", not a short form built from GIF alone.
            Return "psCompuServeGIFSave"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The value handed back is a plain integer of IntegerType, not an object of the
            ' subject type.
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
            Return "photoshop.pssavedocumenttype.pscompuservegifsave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The action name "noparam" is the same in every class here, so this string alone does
            ' not tell which format an action belongs to.
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 3 is also the number returned by psAskWhenSaving. The two are distinguished only by
            ' the subject type they are reached through.
            Dim result As Result = IntegerType.Result(3)

            ' Any result the accessor held before is overwritten; Execute does not read it first.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' This is the ElectricImage format constant.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psElectricImageSaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        ' The attribute value is built by adding two enum members and is then passed on to
        ' ElementResolverAction's constructor through action_noparam.
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psElectricImageSave"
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
            Return "photoshop.pssavedocumenttype.pselectricimagesave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' Every class in this file returns this same key, so ImageKeys cannot be used to tell
            ' the formats apart.
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Has0Params is the only member of the accessor that CanHandle reads.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 26 is the largest code in this file, one above psAliasPIXSave's 25.
            Dim result As Result = IntegerType.Result(26)

            accessor.result = result
            accessor.resolved = True
            ' The 26 just stored on the accessor is what the caller receives.
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' This is the JPEG format constant.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psJPEGSaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            ' "psJPEGSave" lowercases to "psjpegsave", the segment used in Id below. J, P, E, G
            ' and S are the letters that change.
            Return "psJPEGSave"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' This returns the same expression the nested action passes to its base constructor,
            ' so the resolver and its action name one subject type.
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pssavedocumenttype.psjpegsave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only an accessor with no parameters passes. Any accessor that carries arguments is
            ' refused here.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 6 is returned here. No constant in this file returns 5.
            Dim result As Result = IntegerType.Result(6)

            ' As in each Execute here, result is written before resolved, so the flag never
            ' precedes the value within this method.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' This is the PCX format constant.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPCXSaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            ' "psPCXSave" lowercases to "pspcxsave". Only P, C, X and S change.
            Return "psPCXSave"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' This is the same IntegerType id the action hands to its base constructor, so the
            ' resolver and its action report one result type.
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
            Return "photoshop.pssavedocumenttype.pspcxsave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' CanHandle takes four arguments but uses one. An override must keep the base
            ' signature, so the unused three remain.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 7 is returned here, directly after JPEG's 6.
            Dim result As Result = IntegerType.Result(7)

            accessor.result = result
            accessor.resolved = True
            ' The value returned is the Result for 7 that was just stored.
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' The underscore in the Name carries into the Id as "dcs_1". Only case changes between the two, so
''' the underscore must appear in both or neither.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPhotoshopDCS_1SaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            ' Lowercasing leaves "_1" as it is, since digits and underscores have no case. Only P,
            ' D, C, S and the final S change, giving "psphotoshopdcs_1save".
            Return "psPhotoshopDCS_1Save"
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
            Return "photoshop.pssavedocumenttype.psphotoshopdcs_1save"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' TypeId yields "photoshop.pssavedocumenttype.psphotoshopdcs_1save", the string that
            ' separates this resolver from DCS_2 apart from Name.
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The accessor is the only input CanHandle consults; the format this class stands for
            ' plays no part in the check.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 18 is returned here. psPhotoshopDCS_2Save returns 19, so the two DCS variants have
            ' adjacent codes.
            Dim result As Result = IntegerType.Result(18)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' This is the second DCS variant. It is kept apart from DCS_1 only by Name, Id and the returned
''' code.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPhotoshopDCS_2SaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            ' This Name differs from DCS_1's only in the digit. If the digit were changed here but
            ' not in Id, both DCS resolvers would report "psphotoshopdcs_1save" as their TypeId.
            Return "psPhotoshopDCS_2Save"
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
            ' Here the digit 2 matches the Name above; "dcs_2" and "DCS_2" differ only in case.
            Return "photoshop.pssavedocumenttype.psphotoshopdcs_2save"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The same zero-parameter test as DCS_1, so the two variants accept exactly the same
            ' accessors and differ only in the code they produce.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 19 is returned here, one above DCS_1's 18. Swapping the two values would give each
            ' constant the other's meaning without any error.
            Dim result As Result = IntegerType.Result(19)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' This is the EPS format constant.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPhotoshopEPSSaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            ' "psPhotoshopEPSSave" lowercases to "psphotoshopepssave". The capitals P, E, P, S and
            ' S are the letters that change.
            Return "psPhotoshopEPSSave"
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
            ' The segment after the type prefix must equal the lowercased Name letter for letter.
            ' Here the "epssave" at its end holds the format letters.
            Return "photoshop.pssavedocumenttype.psphotoshopepssave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' True only when the accessor has no parameters; any other accessor gets False.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 4 is returned here. It sits between GIF's 3 and JPEG's 6.
            Dim result As Result = IntegerType.Result(4)

            ' accessor.resolved is set only after result holds the Result for 4.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' This is the PDF format constant.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPhotoshopPDFSaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            ' "psPhotoshopPDFSave" lowercases to "psphotoshoppdfsave". Note the doubled "pp" where
            ' "Photoshop" meets "PDF", which is easy to drop when typing the Id by hand.
            Return "psPhotoshopPDFSave"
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
            ' This matches the lowercased Name above, including the doubled "pp".
            Return "photoshop.pssavedocumenttype.psphotoshoppdfsave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An accessor with parameters fails this test and gets False, so this action does not
            ' handle it.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 8 is returned here. No constant in this file returns 9.
            Dim result As Result = IntegerType.Result(8)

            ' Storing the Result for 8 on the accessor and returning it follows the same order as
            ' every Execute here.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' This is the editor's own document format constant. Its Name is the subject type's prefix plus
''' "Save", with no format word in between.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPhotoshopSaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            ' "psPhotoshopSave" lowercases to "psphotoshopsave", the shortest of the "psPhotoshop"
            ' segments among this file's Ids.
            Return "psPhotoshopSave"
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
            ' Every other "psphotoshop" Id here puts a format word before "save"; this one does
            ' not. A prefix match on "psphotoshop" therefore covers five classes, not one.
            Return "photoshop.pssavedocumenttype.psphotoshopsave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' As elsewhere, only zero-parameter accessors are accepted.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 1 is the lowest code in this file. It has the same number as psNeverSave, which
            ' causes no clash only because the subject types differ.
            Dim result As Result = IntegerType.Result(1)

            ' The Result for 1 is set on the accessor before the resolved flag.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
''' <summary>
''' This is the PICT format constant.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPICTFileFormatSaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            ' "psPICTFileFormatSave" is the only Name here that adds "FileFormat". Its Id segment
            ' is therefore "pspictfileformatsave", and P, I, C, T, F, F and S are the letters that
            ' change.
            Return "psPICTFileFormatSave"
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
            ' This is the longest Id segment in the file. It must include "fileformat" to stay
            ' equal to the lowercased Name.
            Return "photoshop.pssavedocumenttype.pspictfileformatsave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accessors with any parameter are refused, as in each class above.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 10 is returned here. No constant in this file returns 11 to 17 or 20 to 24.
            Dim result As Result = IntegerType.Result(10)

            ' The Result for 10 replaces whatever the accessor held, and resolved is set on the
            ' next step.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
