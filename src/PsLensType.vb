' Provides the lens-type enumeration and four of its members as script resolvers, all exported
' through MEF. PsLensTypeResolver works on the general PhotoshopType subject and returns a Result
' on which only TypeId is set, to PhotoshopPsLensTypeType.Id. That id is exactly the subject type
' id declared by psMoviePrime, psPrime105, psPrime35 and psZoomLens. Those four answer a
' zero-argument access with fixed IntegerType results of 5, 3, 2 and 1 respectively. The
' enumeration resolver therefore yields a value of the lens type, and the member resolvers are
' declared for that type as their subject.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'''<summary>
'Resolves to an enumerated value representing:
'PsLensType
'</summary>
<Export(GetType(IElementResolver))> _
Public Class PsLensTypeResolver : Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Action for the enumeration itself. It has subject PhotoshopType.Id and result
    ''' PhotoshopPsLensTypeType.Id, the reverse of the member actions, where the lens type is the
    ''' subject.
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsLensTypeType.Id)
        End Sub

        ''' <summary>
        ''' Like the member actions, it accepts only accesses with no parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Builds a new Result and sets only its TypeId, so the outcome carries its type rather
        ''' than an integer, unlike the member resolvers.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim resultValue As New Result()
            resultValue.TypeId = PhotoshopPsLensTypeType.Id

            ' set result
            accessor.result = resultValue
            ' Set after the result is stored, as in the member actions.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Registered with None rather than Constant. This is the only difference in attributes from
    ''' the member resolvers.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsLensType"
        End Get
    End Property

    ''' <summary>
    ''' Matches the result type id given to the action and the subject type id of the four lens
    ''' members. Changing it would break that match.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsLensTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The broad Photoshop subject, the same one PsMagnificationTypeResolver uses.
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' The shorter id photoshop.pslenstype is the prefix of the member ids, for example
    ''' photoshop.pslenstype.pszoomlens.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pslenstype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Type-specific key "pslenstype" in place of the "constant" key used by the members.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "pslenstype"
        End Get
    End Property
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psMoviePrime
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psMoviePrimeResolver : Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Member action: its subject is the lens type produced by PsLensTypeResolver, and its result
    ''' is IntegerType.Id.
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLensTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' A zero-argument access yields IntegerType.Result(5), the highest of the four lens
            ' values.
            Dim resultValue As Result = IntegerType.Result(5)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psMoviePrime"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Lens-type subject, equal to PsLensTypeResolver.ResultTypeIds.
            Return PhotoshopPsLensTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pslenstype.psmovieprime"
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
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psPrime105
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psPrime105Resolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLensTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 3, the same integer psSolidFillLayer and psBackgroundColorMatte return under
            ' other subject types.
            Dim resultValue As Result = IntegerType.Result(3)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPrime105"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLensTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Member id built from the enumeration id plus the lower-case name.
            Return "photoshop.pslenstype.psprime105"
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
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psPrime35
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psPrime35Resolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLensTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 2. The lens values 5, 3, 2 and 1 are distinct within this type.
            Dim resultValue As Result = IntegerType.Result(2)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPrime35"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLensTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Member id under the photoshop.pslenstype prefix.
            Return "photoshop.pslenstype.psprime35"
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
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psZoomLens
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psZoomLensResolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLensTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 1, the same integer psFitPage returns under the magnification subject.
            Dim resultValue As Result = IntegerType.Result(1)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        ' The one Constant action for this member.
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psZoomLens"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLensTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pslenstype.pszoomlens"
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
End Class
