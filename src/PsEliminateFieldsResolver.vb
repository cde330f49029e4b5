' Lets a script step from a Photoshop subject to a value of the PsEliminateFields type. MEF picks
' the class up through its IElementResolver export. InitializeMetadata registers one nested
' action, and that action's CanHandle must accept the accessor before Execute fills it in. The
' resulting type id is the subject that psEvenFieldsResolver and psOddFieldsResolver take, so this
' resolver sits between a Photoshop value and those two integer constants.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common
Imports cyrevan.script.common.util
Imports cyrevan.script.common.resolvers

<Export(GetType(IElementResolver))> _
Public Class PsEliminateFieldsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Attributes here are None, while the integer constant resolvers in this document pass
        ' A128 instead.
        Dim actblock As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(actblock)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsEliminateFields"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsEliminateFieldsType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pseliminatefields"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
    Get
        Return "pseliminatefields"
    End get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids given to the base must stay equal to SubjectTypeIds and
            ' ResultTypeIds above, or the action would advertise a different conversion than its
            ' resolver.
            MyBase.New("noparam",attributes,PhotoshopType.Id,PhotoshopPsEliminateFieldsType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only when accessor.Has0Params is true; any other accessor yields False.
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim res As New Result
            ' The Result gets a type id and no value is assigned, so the accessor ends up holding
            ' an element of this type rather than a number.
            res.TypeId = PhotoshopPsEliminateFieldsType.Id
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
