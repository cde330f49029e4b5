' Registers a resolver that turns a bare PsAdjustmentReference element with no parameters into a
' result that carries only the type id PhotoshopPsAdjustmentReferenceType.Id. The class is
' exported through MEF as an IElementResolver. InitializeMetadata puts one action_noparam into the
' inherited _actions list, and that action's CanHandle and Execute do the work. psAbsoluteResolver
' and psRelativeResolver declare this same id as their subject type, so their integer constants
' are reached from this result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PsAdjustmentReferenceResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids passed here are the same ones the outer class reports as
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsAdjustmentReferenceType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A call with one or more parameters is refused, so Execute runs only for the
            ' parameterless form.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim r As Result = New Result()

            ' Only TypeId is set and Obj is not assigned, so the result marks a type rather than
            ' holding a value.
            With r
                .TypeId = PhotoshopPsAdjustmentReferenceType.Id
            End With

            ' The result is stored and the accessor is flagged resolved, then that same object is
            ' returned, so the caller and the accessor see one instance.
            accessor.result = r
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Attributes of 0 set no flags, unlike the IsConstant flag passed by the value resolvers
        ' under this type.
        Dim act = New action_noparam(0)

        _actions.Add(act)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsAdjustmentReference"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsAdjustmentReferenceType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psadjustmentreference"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psadjustmentreference"
        End Get
    End Property

End Class
