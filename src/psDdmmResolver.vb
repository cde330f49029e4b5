' Supplies the integer constant 16 when a script reads psDdmm from a PhotoshopPsFileNamingTypeType
' subject. The class is exported to MEF as an IElementResolver and registers one action in
' InitializeMetadata. That action answers any accessor for which Has0Params holds with a fixed
' IntegerType result and marks the accessor resolved. Nothing is read from the subject itself, so
' the number is the same on every call.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common
Imports cyrevan.script.common.util
Imports cyrevan.script.common.resolvers

<Export(GetType(IElementResolver))> _
Public Class psDdmmResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim actblock As New action_noparam(ResolverActionAttributes.A128)
        _actions.Add(actblock)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDdmm"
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
            Return "photoshop.psfilenamingtype.psddmm"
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
            ' Subject and result ids here must match SubjectTypeIds and ResultTypeIds of the
            ' enclosing resolver.
            MyBase.New("noparam",attributes,PhotoshopPsFileNamingTypeType.Id,IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' psDdmmyyResolver answers the same subject with 15, so the two names are told apart
            ' by value.
            Dim res As Result = IntegerType.Result(16)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
