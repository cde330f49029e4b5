Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Group resolver for bits per channel. The psDocument* resolvers below all name its result
''' type as their subject.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsBitsPerChannelTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Adds one action to the inherited _actions list. With no other action, the group name
    ''' resolves only in its bare, parameterless form.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' NoImage like the other group resolvers. The depth constants themselves use Image128.
        Dim act = New action_noparam(ResolverActionAttributes.NoImage)
        _actions.Add(act)

    End Sub
    ''' <summary>
    ''' The mixed-case identifier scripts use for the bits-per-channel group.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsBitsPerChannelType"
        End Get
    End Property

    ''' <summary>
    ''' The group produces the bits-per-channel type. The four psDocument leaves use this same Id as
    ''' their SubjectTypeIds, which attaches them to the group.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsBitsPerChannelTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' The subject is PhotoshopType, so the group is reached from the Photoshop type, one level
    ''' above the depth constants.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' Each depth constant's Id is this string plus a dot and its lowercased name, for example
    ''' "photoshop.psbitsperchanneltype.psdocument8bits".
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psbitsperchanneltype"
        End Get
    End Property

    ''' <summary>
    ''' Forwards the shared Id, so instance and static identifiers always agree.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' The group uses its own lowercased name as the image key, while every depth constant uses
    ''' "constant".
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psbitsperchanneltype"
        End Get
    End Property


    ''' <summary>
    ''' Nested action for the group. It shares its name with the nested class in each leaf but is a
    ''' separate type.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is PhotoshopType and the result is the bits-per-channel type. Both
            ' must match the outer class's SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsBitsPerChannelTypeType.Id)
        End Sub

        ''' <summary>
        ''' Only the parameter count decides. Resolver, scope and context are not read, and any
        ''' argument makes this return False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Execute writes into the accessor and returns the same object, so the caller and the
        ''' accessor share one instance.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Only the TypeId is set, so this resolves to a typed handle with no numeric
            ' value. The depths come from the member resolvers.
            Dim r = New Result
            ' This TypeId equals the leaves' SubjectTypeIds. That shared value connects the
            ' group's result to its depth constants.
            r.TypeId = PhotoshopPsBitsPerChannelTypeType.Id
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Leaf constant under the bits-per-channel type, resolving to an integer.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psDocument16BitsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The depth constant registers one action with Image128, unlike the group's NoImage.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    ''' <summary>
    ''' Script name for the 16-bit depth, resolving to 16.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psDocument16Bits"
        End Get
    End Property

    ''' <summary>
    ''' The result is a plain integer, so the depth flows on as a number rather than as the
    ''' bits-per-channel type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Using the group's result type as the subject places this constant under
    ''' PsBitsPerChannelType.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitsPerChannelTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The group Id, a dot, then the lowercased Name.
            Return "photoshop.psbitsperchanneltype.psdocument16bits"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every depth constant in this file shares the key "constant".
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property


    ''' <summary>
    ''' A separate nested type from every other action_noparam in this namespace.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' Subject is the bits-per-channel type and result is IntegerType. These must stay equal to
        ''' the outer SubjectTypeIds and ResultTypeIds, since they are written out rather than read
        ''' from them.
        ''' </summary>
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBitsPerChannelTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Rejects any use with arguments. Only the bare constant name resolves.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' In this group the value equals the depth in the name: 16 here, and likewise 1, 8
            ' and 32 in the sibling resolvers.
            Dim r = IntegerType.Result(16)
            ' Store, mark resolved, then return accessor.result, which is the r just built.
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Exported to MEF as an IElementResolver, like every resolver in this file.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psDocument1BitResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            ' Script name for the 1-bit depth, the smallest value in this group.
            Return "psDocument1Bit"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitsPerChannelTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The group Id plus ".psdocument1bit". The name is singular "Bit" here, so the Id is
            ' too.
            Return "photoshop.psbitsperchanneltype.psdocument1bit"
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


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBitsPerChannelTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Bare use only. Arguments leave this depth constant with no action.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' psHalftoneRound also returns 1. The two are distinguished only by their subject
            ' types.
            Dim r = IntegerType.Result(1)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class psDocument32BitsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            ' Script name for the 32-bit depth.
            Return "psDocument32Bits"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitsPerChannelTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The group Id plus ".psdocument32bits".
            Return "photoshop.psbitsperchanneltype.psdocument32bits"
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


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBitsPerChannelTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Zero parameters return True. Every other count returns False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' 32 is the largest value in this group. Every value fits easily in the integer
            ' result.
            Dim r = IntegerType.Result(32)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class psDocument8BitsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            ' Script name for the 8-bit depth.
            Return "psDocument8Bits"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitsPerChannelTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The group Id plus ".psdocument8bits".
            Return "photoshop.psbitsperchanneltype.psdocument8bits"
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


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Same subject and result ids as the other three depth constants.
            MyBase.New("noparam", attributes, PhotoshopPsBitsPerChannelTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Bare use only, matching the rule of the other depth constants.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' 8 matches the name, in keeping with the rest of this group.
            Dim r = IntegerType.Result(8)
            ' Each value in the group, 1, 8, 16 and 32, is distinct, so a depth can be told apart
            ' from its number within this group.
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
