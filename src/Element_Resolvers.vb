Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Registers this resolver with MEF as an IElementResolver export, so catalog scanning finds it and
''' it is not constructed by name. It links the two levels in the file. Its subject is
''' PhotoshopType.Id and its result is PhotoshopPsOpenDocumentTypeType.Id. That result type is the
''' subject type of every constant resolver that follows, so resolving it on a Photoshop subject
''' yields the value those constants are looked up on.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsOpenDocumentTypeResolver : Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' MEF creates exported parts through a public parameterless constructor when no importing
    ''' constructor is marked, so this empty constructor must stay. Setup happens in
    ''' InitializeMetadata instead.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Adds the single zero-argument action to the inherited _actions list. The local variable
    ''' reuses the nested type's name, but it refers only to this one instance.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Passes 0 as the attributes value, whereas each constant resolver below passes
        ' ResolverActionAttributes.THROUGH_GET. Keep this difference when copying one kind of
        ' resolver to make the other.
        Dim action_noparam As New action_noparam(0)
        _actions.Add(action_noparam)
    End Sub
    ''' <summary>
    ''' A mixed-case display name. Its lower-cased form is the last segment of Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsOpenDocumentType"
        End Get
    End Property

    ''' <summary>
    ''' Names the same type as the result id this resolver's action passes to its base constructor
    ''' and the TypeId set on the Result in Execute. The three must be changed together.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Must agree with the subject type id that this resolver's action passes to its base
    ''' constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so callers can read the id without an instance. Each constant resolver's Id extends
    ''' this string with a dot and its lower-cased Name, e.g. "photoshop.psopendocumenttype" + "." +
    ''' "psbmpopen".
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype"
        End Get
    End Property
    ''' <summary>
    ''' Returns the shared Id, so the instance route and the shared route always give the same
    ''' string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every other resolver in this file returns "constant" here; this one has its own key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psopendocumenttype"
        End Get
    End Property

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        ''' <summary>
        ''' The base arguments are, in order, the action name, the attribute value, the subject type
        ''' id and the result type id. The last two mirror SubjectTypeIds and ResultTypeIds of the
        ''' enclosing resolver.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsOpenDocumentTypeType.Id)
        End Sub
        ''' <summary>
        ''' Accepts the element only when the accessor reports zero parameters, so any call with
        ''' arguments is declined and left to other actions. The If form is equivalent to returning
        ''' accessor.Has0Params directly.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        ''' <summary>
        ''' Builds a Result that carries a type id and nothing else, which tags the element with the
        ''' document-type type. Execute does not check Has0Params again; it relies on CanHandle
        ''' having accepted the accessor first.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As New Result
            ' This is the only field set on the new Result. It equals the subject type id of each
            ' constant resolver below.
            result.TypeId = PhotoshopPsOpenDocumentTypeType.Id

            'return values
            accessor.result = result
            ' Stores the result, then marks the accessor resolved. The caller receives the same
            ' object that is stored on the accessor.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Exports a constant. On a subject of type PhotoshopPsOpenDocumentTypeType, a zero-argument lookup
''' of psAliasPIXOpen resolves to the integer 25. Every class from here to the end of the file has
''' this same shape and differs only in Name, Id and the integer it returns.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psAliasPIXOpenResolver : Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Kept for MEF, which creates the part through this parameterless constructor.
    ''' </summary>
    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' THROUGH_GET is the attribute value given to the action here and in every other constant
        ' resolver in this file. Only the parent resolver uses 0.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psAliasPIXOpen"
        End Get
    End Property

    ''' <summary>
    ''' The result is an integer, which is why Execute builds its value through IntegerType.Result
    ''' rather than a bare Result.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' The subject is the type produced by PsOpenDocumentTypeResolver, and this is what places the
    ''' constant beneath it.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Built from the parent id "photoshop.psopendocumenttype", a dot, and the lower-cased Name
    ''' "psaliaspixopen".
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.psaliaspixopen"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' All fifteen constant resolvers in this file share the key "constant".
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result run from the document-type type to the integer type, the same
            ' pair as SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Zero parameters only. Any call with arguments falls through to False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        ''' <summary>
        ''' Reads nothing from resolver, scope, context or accessor before building the value, so
        ''' every call yields the same integer.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' No two constant resolvers in this file return the same number. The fifteen values
            ' are 2, 3, 5, 6, 7, 9, 18, 21, 22, 23, 24, 25, 26, 32 and 33, and this one is 25.
            Dim result As Result = IntegerType.Result(25)

            'return values
            accessor.result = result
            ' Sets the resolved flag after the result is stored. The return value is the object
            ' just placed on the accessor.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psBMPOpen. A zero-argument lookup on the document-type subject gives 2, the
''' smallest of the fifteen values in this file.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBMPOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Uses the same THROUGH_GET attribute as its sibling constants.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBMPOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Parent id plus ".psbmpopen", following the naming pattern of its siblings.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.psbmpopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' For example, a lookup written with one argument makes Has0Params false, so this returns
        ''' False and the constant is not applied.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        ''' <summary>
        ''' Fixed output: the 2 below is the whole result, independent of every parameter passed in.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Wraps the fixed 2 as an integer-typed Result, so the result type agrees with
            ' ResultTypeIds.
            Dim result As Result = IntegerType.Result(2)

            'return values
            accessor.result = result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psCameraRAWOpen, returning 32 for a zero-argument lookup on the document-type
''' subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCameraRAWOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psCameraRAWOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Follows the same pattern: parent id, a dot, then "pscamerarawopen".
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.pscamerarawopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The argument order matches every sibling: name, attributes, subject id, result id.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 32, the second-highest of the fifteen values. Only psDICOMOpen, at 33, is
            ' higher.
            Dim result As Result = IntegerType.Result(32)

            'return values
            accessor.result = result
            ' Marks the lookup resolved so the stored result stands as the answer.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psCompuServeGIFOpen, returning 3 for a zero-argument lookup on the
''' document-type subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCompuServeGIFOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psCompuServeGIFOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' The lower-cased Name "pscompuservegifopen" forms the final segment.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.pscompuservegifopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Declines any accessor that carries parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 3, which sits between psBMPOpen's 2 and psFilmstripOpen's 5.
            Dim result As Result = IntegerType.Result(3)

            'return values
            accessor.result = result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psDICOMOpen, returning 33 for a zero-argument lookup on the document-type
''' subject. 33 is the largest value in this file.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psDICOMOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDICOMOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Parent id with "psdicomopen" appended after a dot.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.psdicomopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The fixed 33 is wrapped as an integer Result. No other resolver here uses 33.
            Dim result As Result = IntegerType.Result(33)

            'return values
            accessor.result = result
            ' The resolved flag and result are both set before the return.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psElectricImageOpen, returning 26 for a zero-argument lookup on the
''' document-type subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psElectricImageOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psElectricImageOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Parent id with "pselectricimageopen" appended after a dot.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.pselectricimageopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        ''' <summary>
        ''' Nothing from the call affects the value, so repeated lookups give identical results.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 26, one above psAliasPIXOpen's 25.
            Dim result As Result = IntegerType.Result(26)

            'return values
            accessor.result = result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psEPSOpen, returning 22 for a zero-argument lookup on the document-type
''' subject. It is the first of three EPS-named constants, which hold 22, 23 and 24.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psEPSOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psEPSOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Parent id with "psepsopen" appended after a dot.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.psepsopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 22. The two EPS preview variants that follow return 23 and 24.
            Dim result As Result = IntegerType.Result(22)

            'return values
            accessor.result = result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psEPSPICTPreviewOpen, returning 23 for a zero-argument lookup on the
''' document-type subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psEPSPICTPreviewOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psEPSPICTPreviewOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' The final segment "psepspictpreviewopen" is the full lower-cased Name, not an abbreviation
    ''' of it.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.psepspictpreviewopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Zero parameters only, the same check as in every sibling.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 23, between psEPSOpen's 22 and psEPSTIFFPreviewOpen's 24.
            Dim result As Result = IntegerType.Result(23)

            'return values
            accessor.result = result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psEPSTIFFPreviewOpen, returning 24 for a zero-argument lookup on the
''' document-type subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psEPSTIFFPreviewOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psEPSTIFFPreviewOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Parent id with "psepstiffpreviewopen" appended after a dot.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.psepstiffpreviewopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 24, the last of the three consecutive EPS values.
            Dim result As Result = IntegerType.Result(24)

            'return values
            accessor.result = result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psFilmstripOpen, returning 5 for a zero-argument lookup on the document-type
''' subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psFilmstripOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psFilmstripOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Parent id with "psfilmstripopen" appended after a dot.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.psfilmstripopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 5. Neither 4 nor 8 appears among the values in this file.
            Dim result As Result = IntegerType.Result(5)

            'return values
            accessor.result = result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psJPEGOpen, returning 6 for a zero-argument lookup on the document-type
''' subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psJPEGOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psJPEGOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Parent id with "psjpegopen" appended after a dot.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.psjpegopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 6, followed by psPCXOpen at 7.
            Dim result As Result = IntegerType.Result(6)

            'return values
            accessor.result = result
            ' Marks the lookup resolved once the integer result is stored.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psPCXOpen, returning 7 for a zero-argument lookup on the document-type
''' subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPCXOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPCXOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Parent id with "pspcxopen" appended after a dot.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.pspcxopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 7, a fixed value independent of the arguments passed to Execute.
            Dim result As Result = IntegerType.Result(7)

            'return values
            accessor.result = result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psPDFOpen, returning 21 for a zero-argument lookup on the document-type
''' subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPDFOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPDFOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Parent id with "pspdfopen" appended after a dot.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.pspdfopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 21, directly below the EPS group's 22.
            Dim result As Result = IntegerType.Result(21)

            'return values
            accessor.result = result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psPhotoCDOpen, returning 9 for a zero-argument lookup on the document-type
''' subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPhotoCDOpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPhotoCDOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Parent id with "psphotocdopen" appended after a dot.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.psphotocdopen"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 9, a value no other resolver in this file uses.
            Dim result As Result = IntegerType.Result(9)

            'return values
            accessor.result = result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Constant resolver psPhotoshopDCS_1Open, returning 18 for a zero-argument lookup on the
''' document-type subject. The underscore and digit in the Name carry through into the Id.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPhotoshopDCS_1OpenResolver : Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.THROUGH_GET)
        _actions.Add(action_noparam)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPhotoshopDCS_1Open"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Lower-casing keeps the underscore, giving the final segment "psphotoshopdcs_1open".
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.psphotoshopdcs_1open"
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

    'noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Zero parameters only, like every action in this file.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 18, which falls between psPhotoCDOpen's 9 and psPDFOpen's 21.
            Dim result As Result = IntegerType.Result(18)

            'return values
            accessor.result = result
            ' Sets the resolved flag last, after the result, matching the order used in every
            ' Execute above.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class
