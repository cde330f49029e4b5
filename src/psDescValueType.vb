' Supplies a type accessor and twelve constant members for values of type
' PhotoshopPsDescValueTypeType.Id. PsDescValueTypeResolver is the entry point: it applies to a
' subject of PhotoshopType.Id and, with no arguments, yields an empty Result whose TypeId is the
' descriptor value type id. That id is exactly the subject type the other twelve resolvers
' declare. Each of those twelve registers one argument-free action whose Execute returns a fixed
' IntegerType result, and the values run from 1 to 12 with no repeats. All classes are exported
' through MEF as IElementResolver and share no state.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

' psDescValueType

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psAliasTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject here is the descriptor value type, not the root type. So this action
            ' targets values carrying that type id, such as the Result built by
            ' PsDescValueTypeResolver further down.
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a bare member access passes. Supplying any argument makes this return False,
            ' and Execute is then not reached through this action.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 11, one below psRawType's 12, which is the largest value in the set. The
            ' resolver, scope and context arguments are not consulted.
            accessor.result = cyrevan.script.common.IntegerType.Result(11)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' One action per resolver. Has0ParamPerm is the flag every constant resolver in this file
        ' passes, whereas the type accessor passes None.
        _actions.Add(New action_noparam(ResolverActionAttributes.Has0ParamPerm))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Mixed-case display name; Id below is the lowercased form with the subject prefix
            ' added.
            Return "psAliasType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The key follows the subject segment plus the lowercased member name. TypeId reuses
            ' it, so both identities stay equal.
            Return "photoshop.psdescvaluetype.psaliastype"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Every one of the twelve constant resolvers uses the "constant" image key.
            Return "constant"
        End Get
    End Property

End Class

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psBooleanTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids are the same as for every other constant action in this file.
            ' Only Execute's value tells them apart.
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 5. As in the other constant actions, resolved is set after the result is
            ' stored, so the accessor holds the value before it is marked done.
            accessor.result = cyrevan.script.common.IntegerType.Result(5)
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
            Return "psBooleanType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Must stay unique among the exported resolvers, since each class carries its own key
            ' of this shape.
            Return "photoshop.psdescvaluetype.psbooleantype"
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

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psClassTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject id must match SubjectTypeIds below for the action and resolver to agree.
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 10. With alias at 11 and raw at 12, it is one of the three largest values.
            accessor.result = cyrevan.script.common.IntegerType.Result(10)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Single action, with the same Has0ParamPerm flag as its siblings.
        _actions.Add(New action_noparam(ResolverActionAttributes.Has0ParamPerm))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psClassType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psdescvaluetype.psclasstype"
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

' subject type ids: PhotoshopType.Id
' result type ids: PhotoshopPsDescValueTypeType.Id

<Export(GetType(IElementResolver))>
Public Class PsDescValueTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Unlike the constant actions, the subject is PhotoshopType.Id and the result type is
            ' the descriptor value type id. This action therefore leads from the root type to the
            ' type the twelve constant resolvers accept.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsDescValueTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Still limited to argument-free access, like every action in this document.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Builds a fresh Result carrying only a TypeId and no value, so each call creates a
            ' new object. Its TypeId equals the SubjectTypeIds of every constant resolver in this
            ' file, which lets a following member such as psStringType apply to it.
            accessor.result = New Result() With {.TypeId = PhotoshopPsDescValueTypeType.Id}
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Registered with ResolverActionAttributes.None instead of Has0ParamPerm. This is the only
        ' resolver in the document built with a different flag.
        _actions.Add(New action_noparam(ResolverActionAttributes.None))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsDescValueType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The reverse of the constant resolvers' direction: the result type here equals the
            ' subject type there.
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The root subject type; no other resolver in this document uses it.
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Each constant resolver's Id extends this string with a dot and its own lowercased
            ' name, e.g. photoshop.psdescvaluetype.psstringtype.
            Return "photoshop.psdescvaluetype"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses its own image key rather than "constant", matching the last segment of its Id.
            Return "psdescvaluetype"
        End Get
    End Property

End Class

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psDoubleTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Same signature as the other constant actions; Execute decides the value.
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 2. psTransparencyChannelResolver in the depth-map file also returns 2, but
            ' under a different subject type, so the values are unique only within one subject
            ' type.
            accessor.result = cyrevan.script.common.IntegerType.Result(2)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Has0ParamPerm, as for all constant resolvers.
        _actions.Add(New action_noparam(ResolverActionAttributes.Has0ParamPerm))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psDoubleType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Member key; changing it changes TypeId too.
            Return "photoshop.psdescvaluetype.psdoubletype"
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

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psEnumeratedTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Rejects any access with parameters.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 8, in the middle of the 1 to 12 range used by this file.
            accessor.result = cyrevan.script.common.IntegerType.Result(8)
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
            Return "psEnumeratedType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercased last segment of the member name, as for its siblings.
            Return "photoshop.psdescvaluetype.psenumeratedtype"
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

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psIntegerTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The result type is IntegerType for every constant here, whatever descriptor kind the
            ' member name refers to.
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 1, the smallest value in the set. psNoSourceResolver in the depth-map file
            ' returns the same number for its own subject type.
            accessor.result = cyrevan.script.common.IntegerType.Result(1)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Registers the single argument-free action.
        _actions.Add(New action_noparam(ResolverActionAttributes.Has0ParamPerm))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psIntegerType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Unique key under the descriptor value type prefix.
            Return "photoshop.psdescvaluetype.psintegertype"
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

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psListTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the parameterless form is handled.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 6. No other resolver in this file returns 6.
            accessor.result = cyrevan.script.common.IntegerType.Result(6)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' One action, with the flag shared by all constant resolvers.
        _actions.Add(New action_noparam(ResolverActionAttributes.Has0ParamPerm))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psListType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' TypeId returns this key, so both must stay equal.
            Return "photoshop.psdescvaluetype.pslisttype"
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

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psObjectTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Arguments make this return False.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 7, one above psListType's 6.
            accessor.result = cyrevan.script.common.IntegerType.Result(7)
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
            Return "psObjectType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Key for the object member; it follows the same naming pattern.
            Return "photoshop.psdescvaluetype.psobjecttype"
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

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psRawTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Same subject and result ids as its siblings.
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 12, the largest value in the set. Adding a member means choosing a number not
            ' already among 1 to 12.
            accessor.result = cyrevan.script.common.IntegerType.Result(12)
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
            Return "psRawType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Unique key for the raw member.
            Return "photoshop.psdescvaluetype.psrawtype"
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

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psReferenceTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only bare access passes.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 9, between enumerated at 8 and class at 10.
            accessor.result = cyrevan.script.common.IntegerType.Result(9)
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
            Return "psReferenceType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Key for the reference member under the shared prefix.
            Return "photoshop.psdescvaluetype.psreferencetype"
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

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psStringTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Parameterless access only.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 4. Like every constant action, it ignores the subject instance it is applied
            ' to.
            accessor.result = cyrevan.script.common.IntegerType.Result(4)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Has0ParamPerm flag, matching the other constant resolvers.
        _actions.Add(New action_noparam(ResolverActionAttributes.Has0ParamPerm))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psStringType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Key for the string member; it is the example prefix extension named above.
            Return "photoshop.psdescvaluetype.psstringtype"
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

' subject type ids: PhotoshopPsDescValueTypeType.Id
' result type ids: cyrevan.script.common.IntegerType.Id

<Export(GetType(IElementResolver))>
Public Class psUnitDoubleTypeResolver
    Inherits AbstractPhotoshopResolver

#Region "Resolver Actions"

    ' noparam
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDescValueTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Arguments disqualify the action.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 3. psLayerMaskResolver in the depth-map file returns the same number under
            ' its own subject type.
            accessor.result = cyrevan.script.common.IntegerType.Result(3)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Registers the last constant resolver's single action.
        _actions.Add(New action_noparam(ResolverActionAttributes.Has0ParamPerm))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psUnitDoubleType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDescValueTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Unique key for the unit-double member.
            Return "photoshop.psdescvaluetype.psunitdoubletype"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The "constant" image key, shared with all constant resolvers in the document.
            Return "constant"
        End Get
    End Property

End Class
