' Resolves a Photoshop subject to an element of the PsExportType type. That type is the subject
' from which psIllustratorPathsResolver and psSaveForWebResolver read their integer constants. The
' class is exported to MEF as an IElementResolver. InitializeMetadata adds its single action,
' which checks the accessor in CanHandle and then, in Execute, writes a type-only Result back onto
' that accessor.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common
Imports cyrevan.script.common.util
Imports cyrevan.script.common.resolvers

<Export(GetType(IElementResolver))> _
Public Class PsExportTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim actblock As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(actblock)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsExportType"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsExportTypeType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psexporttype"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
    Get
        Return "psexporttype"
    End get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Arguments run action name, attributes, subject type id and result type id; the last
            ' two mirror SubjectTypeIds and ResultTypeIds and must be changed together with them.
            MyBase.New("noparam",attributes,PhotoshopType.Id,PhotoshopPsExportTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim res As New Result
            res.TypeId = PhotoshopPsExportTypeType.Id
            ' The accessor carries the outcome: result is set first and resolved second, and the
            ' same object is then returned to the caller.
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
