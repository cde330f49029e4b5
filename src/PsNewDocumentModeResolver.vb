' Resolves a bare PsNewDocumentMode access on a subject of type PhotoshopType.Id into a Result
' whose TypeId is PhotoshopPsNewDocumentModeType.Id but which carries no value. InitializeMetadata
' registers one action_noparam, which both decides whether it applies and builds that Result. The
' psNewGray, psNewLab and psNewRGB resolvers declare this type as their subject, so their
' constants are reached through it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class PsNewDocumentModeResolver
    Inherits AbstractPhotoshopResolver

#Region "actions"
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result type ids passed here match SubjectTypeIds and ResultTypeIds
            ' below, so change them together.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsNewDocumentModeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any access that carries parameters is declined here.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim res As New Result
            ' Only the type id is set and no value is attached, so later resolution steps learn
            ' just the type.
            res.TypeId = PhotoshopPsNewDocumentModeType.Id
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.None)
        ' _actions comes from the base class, and this resolver adds exactly one action to it.
        _actions.Add(action)

    End Sub

    ' psNewDocumentMode(subject)
    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsNewDocumentMode"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsNewDocumentModeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Member resolvers extend this dotted key, as in
            ' "photoshop.psnewdocumentmode.psnewgray".
            Return "photoshop.psnewdocumentmode"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psnewdocumentmode"
        End Get
    End Property

End Class
