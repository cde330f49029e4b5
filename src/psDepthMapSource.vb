' Exposes three argument-free constant members on values whose type id is
' PhotoshopPsDepthMapSourceType.Id. Each member is its own resolver class, exported through MEF as
' an IElementResolver so a composition container can find it without explicit registration. Every
' class takes the same path: InitializeMetadata adds one nested action, CanHandle accepts an
' access only when it carries no parameters, and Execute writes a fixed integer result into the
' accessor, marks it resolved and returns it. The three results are 3, 1 and 2, so no two
' resolvers here share a value, and the classes share no state.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

' psDepthMapSource

' subject type ids: PhotoshopPsDepthMapSourceType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psLayerMaskResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        ''' <summary>
        ''' Passes the action name, the caller's attribute flag, and the subject and result type
        ''' ids. These ids must stay identical to the resolver's SubjectTypeIds and ResultTypeIds
        ''' below, or the action and its resolver would describe different signatures.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDepthMapSourceType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any access that supplies arguments is rejected here, so Execute never has to inspect
            ' parameters. A call written with one argument gets False and this action is not used.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The result is stored on the accessor as well as returned, and resolved is set right
            ' after. Scope, context and resolver are never read, so every call gives the same
            ' IntegerType.Result(3).
            accessor.result = cyrevan.script.common.IntegerType.Result(3)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Registers the resolver's single action. Has0ParamPerm is the flag every constant
        ' resolver in this document passes.
        _actions.Add(New action_noparam(ResolverActionAttributes.Has0ParamPerm))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Name keeps its mixed case while Id below is all lowercase, so a rename has to touch
            ' both.
            Return "psLayerMask"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDepthMapSourceType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercase dotted key made of the subject segment followed by the member name. TypeId
            ' returns this same string, so the shared and instance identities cannot drift apart.
            Return "photoshop.psdepthmapsource.pslayermask"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' All three resolvers here share the "constant" image key. The type accessor in the
            ' descriptor file uses its own key instead.
            Return "constant"
        End Get
    End Property

End Class

' subject type ids: PhotoshopPsDepthMapSourceType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psNoSourceResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Same subject and result ids as the layer-mask action, so the two differ only in the
            ' value their Execute yields.
            MyBase.New("noparam", attributes, PhotoshopPsDepthMapSourceType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 1, the smallest of the three values in this file. Like the others, it does
            ' not depend on which depth-map source instance is the subject.
            accessor.result = cyrevan.script.common.IntegerType.Result(1)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_noparam(ResolverActionAttributes.Has0ParamPerm))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNoSource"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDepthMapSourceType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Unique key for this member; it differs from its siblings only in the last segment.
            Return "photoshop.psdepthmapsource.psnosource"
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

End Class

' subject type ids: PhotoshopPsDepthMapSourceType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psTransparencyChannelResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDepthMapSourceType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any argument list disqualifies the action, exactly as for the other two members.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 2, completing the set 1, 2, 3 across this file. When a member is added, keep
            ' its value distinct from these.
            accessor.result = cyrevan.script.common.IntegerType.Result(2)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_noparam(ResolverActionAttributes.Has0ParamPerm))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psTransparencyChannel"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDepthMapSourceType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Last-segment naming matches the other depth-map keys; TypeId below returns it
            ' unchanged.
            Return "photoshop.psdepthmapsource.pstransparencychannel"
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

End Class
