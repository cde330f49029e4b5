' Provides the fixed integer 15 for the name psDdmmyy on a PhotoshopPsFileNamingTypeType subject.
' MEF loads the class through its IElementResolver export. InitializeMetadata adds one action with
' the A128 attribute, and that action resolves the accessor whenever Has0Params is true by handing
' it an IntegerType result. The subject's own state is never read, so repeated calls yield the
' same number.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common
Imports cyrevan.script.common.util
Imports cyrevan.script.common.resolvers

<Export(GetType(IElementResolver))> _
Public Class psDdmmyyResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim actblock As New action_noparam(ResolverActionAttributes.A128)
        _actions.Add(actblock)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDdmmyy"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsFileNamingTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psfilenamingtype.psddmmyy"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
    Get
        ' Shares the "constant" image key with the other integer constant resolvers in this
        ' document.
        Return "constant"
    End get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam",attributes,PhotoshopPsFileNamingTypeType.Id,IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Fifteen here, while psDdmmResolver returns 16 for the same subject; a fresh Result
            ' is built on every call.
            Dim res As Result = IntegerType.Result(15)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
