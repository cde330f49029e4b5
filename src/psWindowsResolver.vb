' Defines the psWindows constant resolver, which returns the integer 2 for a subject of type
' PhotoshopPsOperatingSystemType.Id. MEF loads it through the IElementResolver export.
' InitializeMetadata installs one Constant action that answers parameterless access with an
' IntegerType result stored on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psWindowsResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psWindows"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOperatingSystemType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The subject id plus ".pswindows", alongside psOS2Resolver's ".psos2".
            Return "photoshop.psoperatingsystem.pswindows"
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
            ' These ids must stay in line with SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsOperatingSystemType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Calls carrying arguments are declined.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The literal is 2; psOS2Resolver returns 1 for the same subject.
            Dim result As Result = IntegerType.Result(2)
            accessor.result = result
            ' Setting resolved after result keeps the accessor's two fields consistent when the
            ' method returns.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
