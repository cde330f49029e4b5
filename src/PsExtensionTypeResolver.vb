' Turns a Photoshop subject into an element of the PsExtensionType type, which psLowercaseResolver
' and psUppercaseResolver then accept as their subject. MEF discovers the class through its
' IElementResolver export. The one action registered in InitializeMetadata gates on the accessor
' in CanHandle. Execute then answers with a new Result that has PhotoshopPsExtensionTypeType.Id as
' its TypeId and nothing else set.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common
Imports cyrevan.script.common.util
Imports cyrevan.script.common.resolvers

<Export(GetType(IElementResolver))> _
Public Class PsExtensionTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim actblock As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(actblock)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsExtensionType"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsExtensionTypeType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psextensiontype"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
    Get
        Return "psextensiontype"
    End get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam",attributes,PhotoshopType.Id,PhotoshopPsExtensionTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' True exactly when accessor.Has0Params is set; no other property of the accessor,
            ' scope or context is consulted.
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim res As New Result
            res.TypeId = PhotoshopPsExtensionTypeType.Id
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
