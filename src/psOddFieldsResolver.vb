' Produces the integer 1 for psOddFields on a PsEliminateFields element, the sibling of
' psEvenFieldsResolver under that subject. The class is exported to MEF as an IElementResolver and
' registers one A128 action. When the accessor's Has0Params is true, CanHandle accepts it and
' Execute resolves it with an IntegerType result. For any other accessor CanHandle returns False.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common
Imports cyrevan.script.common.util
Imports cyrevan.script.common.resolvers

<Export(GetType(IElementResolver))> _
Public Class psOddFieldsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim actblock As New action_noparam(ResolverActionAttributes.A128)
        _actions.Add(actblock)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psOddFields"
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
            ' The Id extends PsEliminateFieldsResolver's Id with one more segment, following the
            ' same pattern as psEvenFieldsResolver.
            Return "photoshop.pseliminatefields.psoddfields"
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
            ' 1 here and 2 in psEvenFieldsResolver; the value does not depend on the subject,
            ' scope or context passed in.
            Dim res As Result = IntegerType.Result(1)
            accessor.result = res
            ' The accessor is flagged resolved only after its result is set.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
