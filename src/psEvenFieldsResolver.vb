' Answers psEvenFields on a PsEliminateFields element with the integer 2. That subject is what
' PsEliminateFieldsResolver produces, so a script reaches this constant in two steps from a
' Photoshop value. The class is an MEF IElementResolver export with one registered action. When
' the accessor's Has0Params is true, Execute stores an IntegerType result on the accessor and
' flags it resolved.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common
Imports cyrevan.script.common.util
Imports cyrevan.script.common.resolvers

<Export(GetType(IElementResolver))> _
Public Class psEvenFieldsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim actblock As New action_noparam(ResolverActionAttributes.A128)
        _actions.Add(actblock)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psEvenFields"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsEliminateFieldsType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' The Id begins with "photoshop.pseliminatefields", the Id of
            ' PsEliminateFieldsResolver, followed by this constant's own segment.
            Return "photoshop.pseliminatefields.psevenfields"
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
    End get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam",attributes,PhotoshopPsEliminateFieldsType.Id,IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' psOddFieldsResolver, under the same subject, returns 1, so the two constants differ
            ' by value.
            Dim res As Result = IntegerType.Result(2)
            accessor.result = res
            ' resolved is set only after result holds the new value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
