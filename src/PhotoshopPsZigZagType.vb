' Registers element resolvers for two Photoshop enumerations, and MEF exports each one as an
' IElementResolver. PsWhiteBalanceTypeResolver and PsZigZagTypeResolver take a subject of the
' Photoshop type and produce a Result that holds no value and is tagged with the enumeration's
' type id. The constant resolvers take a subject of that enumeration type and produce a fixed
' integer. Each resolver adds one nested action_noparam to _actions in InitializeMetadata, and
' that action handles only accessors with no parameters. The type id a type resolver produces is
' the SubjectTypeIds of its constants, so its output is the subject those constants resolve
' against.
Imports System.ComponentModel.Composition
Imports System.Resources
Imports cyrevan.script.common

''' <summary>
''' Constant resolver under the white-balance enumeration. Its subject type is
''' PhotoshopPsWhiteBalanceTypeType.Id, which is the result type of PsWhiteBalanceTypeResolver, and
''' its result is an integer.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psTungstenResolver
    Inherits AbstractPhotoshopResolver


#Region "metadata"

    ''' <summary>
    ''' Builds the single action this resolver offers. Constant resolvers pass EQUIVALENT_CONSTANT
    ''' here, while the enumeration's own type resolver passes DEFAULT.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.EQUIVALENT_CONSTANT)
        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' Name is the script-facing spelling. Id below is the lower-case dotted path under
    ''' photoshop.pswhitebalancetype, and TypeId returns that shared Id, so the instance and static
    ''' values stay identical.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psTungsten"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsWhiteBalanceTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pswhitebalancetype.pstungsten"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' ImageKeys is "constant" for every constant resolver in this file, while the two type
    ''' resolvers return their own lower-case name.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

#End Region

#Region "action_noparam"

    ''' <summary>
    ''' Each resolver class here has its own nested class with this name, so the instance built in
    ''' InitializeMetadata is always the enclosing class's version.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction


        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor takes the subject type id and then the result type id, matching
            ' SubjectTypeIds and ResultTypeIds above. Change both places together.
            MyBase.New("noparam", attributes, PhotoshopPsWhiteBalanceTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                                            ByVal scope As Scope,
                                            ByVal context As ElementContext,
                                            ByVal accessor As ElementAccessor) As Boolean
            ' Any parameter makes this return False, so a use written with arguments is not
            ' handled by this action.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver,
                                          ByVal scope As Scope,
                                          ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' Resolves to the integer 5, wrapped by IntegerType.Result. Nothing from scope,
            ' context or the subject is read, so every evaluation yields the same value.
            accessor.result = IntegerType.Result(5)

            ' The result is stored on the accessor and flagged as resolved before the same object
            ' is returned, so callers can read it from either place.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

#End Region

End Class


''' <summary>
''' Type resolver for the white-balance enumeration. From a Photoshop subject it yields a Result
''' typed PhotoshopPsWhiteBalanceTypeType.Id, the subject type psTungstenResolver declares.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsWhiteBalanceTypeResolver
    Inherits AbstractPhotoshopResolver


#Region "metadata"

    ''' <summary>
    ''' Uses DEFAULT attributes, unlike the EQUIVALENT_CONSTANT used by the constant resolvers.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.DEFAULT)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsWhiteBalanceType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsWhiteBalanceTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pswhitebalancetype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pswhitebalancetype"
        End Get
    End Property

#End Region

#Region "action_noparam"

    Class action_noparam
        Inherits ElementResolverAction


        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is PhotoshopType.Id and the result is the enumeration type id, in the
            ' same order as SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsWhiteBalanceTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                                            ByVal scope As Scope,
                                            ByVal context As ElementContext,
                                            ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver,
                                          ByVal scope As Scope,
                                          ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' A new Result with no value is created on each call. Only its TypeId is set, so it
            ' carries nothing but the enumeration's type id.
            accessor.result = New Result()
            accessor.result.TypeId = PhotoshopPsWhiteBalanceTypeType.Id

            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

#End Region

End Class


''' <summary>
''' The first of three constants whose subject type is PhotoshopPsZigZagTypeType.Id. In file order
''' psAroundCenter, psOutFromCenter and psPondRipples yield 1, 2 and 3.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psAroundCenterResolver
    Inherits AbstractPhotoshopResolver


#Region "metadata"

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.EQUIVALENT_CONSTANT)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psAroundCenter"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsZigZagTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pszigzagtype.psaroundcenter"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

#End Region

#Region "action_noparam"

    Class action_noparam
        Inherits ElementResolverAction


        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsZigZagTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                                            ByVal scope As Scope,
                                            ByVal context As ElementContext,
                                            ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver,
                                          ByVal scope As Scope,
                                          ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' Fixed integer 1, with psOutFromCenter giving 2 and psPondRipples 3. Reordering or
            ' adding a constant means editing each literal by hand.
            accessor.result = IntegerType.Result(1)

            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

#End Region

End Class


''' <summary>
''' Same shape as psAroundCenterResolver; only Name, Id and the returned integer differ.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psOutFromCenterResolver
    Inherits AbstractPhotoshopResolver


#Region "metadata"

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.EQUIVALENT_CONSTANT)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psOutFromCenter"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsZigZagTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pszigzagtype.psoutfromcenter"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

#End Region

#Region "action_noparam"

    Class action_noparam
        Inherits ElementResolverAction


        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsZigZagTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                                            ByVal scope As Scope,
                                            ByVal context As ElementContext,
                                            ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver,
                                          ByVal scope As Scope,
                                          ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' Fixed integer 2. Like the other constants, it ignores scope and context.
            accessor.result = IntegerType.Result(2)

            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

#End Region

End Class


''' <summary>
''' The last zig-zag constant in this file, built the same way as the other two.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPondRipplesResolver
    Inherits AbstractPhotoshopResolver


#Region "metadata"

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.EQUIVALENT_CONSTANT)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPondRipples"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsZigZagTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pszigzagtype.pspondripples"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

#End Region

#Region "action_noparam"

    Class action_noparam
        Inherits ElementResolverAction


        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsZigZagTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                                            ByVal scope As Scope,
                                            ByVal context As ElementContext,
                                            ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver,
                                          ByVal scope As Scope,
                                          ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' Fixed integer 3, the highest of the three zig-zag constants defined here.
            accessor.result = IntegerType.Result(3)

            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

#End Region

End Class


''' <summary>
''' Type resolver whose output type, PhotoshopPsZigZagTypeType.Id, is the subject type of the three
''' constant resolvers above.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsZigZagTypeResolver
    Inherits AbstractPhotoshopResolver


#Region "metadata"

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.DEFAULT)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsZigZagType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsZigZagTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pszigzagtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pszigzagtype"
        End Get
    End Property

#End Region

#Region "action_noparam"

    Class action_noparam
        Inherits ElementResolverAction


        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is PhotoshopType.Id and the result is the zig-zag enumeration id, in
            ' that order.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsZigZagTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                                            ByVal scope As Scope,
                                            ByVal context As ElementContext,
                                            ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver,
                                          ByVal scope As Scope,
                                          ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' As in the white-balance type resolver, the Result has no value and is tagged only
            ' with the enumeration's type id.
            accessor.result = New Result()
            accessor.result.TypeId = PhotoshopPsZigZagTypeType.Id

            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

#End Region

End Class
