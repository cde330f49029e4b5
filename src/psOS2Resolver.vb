' Defines psOS2, a constant resolver that returns the integer 1 on the
' PhotoshopPsOperatingSystemType.Id subject produced by PsOperatingSystemResolver. The Export
' attribute registers it with MEF. InitializeMetadata installs a single Constant action that
' matches only zero-parameter access and fills the accessor with an IntegerType result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psOS2Resolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psOS2"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Matches the ResultTypeIds of PsOperatingSystemResolver, so this resolver's subject
            ' is that resolver's result type.
            Return PhotoshopPsOperatingSystemType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The subject's id "photoshop.psoperatingsystem" with ".psos2" appended.
            Return "photoshop.psoperatingsystem.psos2"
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
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim __actionnoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(__actionnoparam)
    End Sub


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOperatingSystemType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An access with arguments gets False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The integer is 1; psWindowsResolver on the same subject returns 2.
            Dim result As Result = IntegerType.Result(1)
            ' The result is stored and resolved is flagged, then the same object is returned.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
