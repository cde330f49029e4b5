' Exports a MEF IElementResolver whose one no-argument action maps a PhotoshopType subject to a
' result typed PhotoshopPsOperatingSystemType.Id. The result carries only that type id and no
' value. psOS2Resolver and psWindowsResolver take that type as their subject and supply integer
' constants for it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class PsOperatingSystemResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsOperatingSystem"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsOperatingSystemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared so the id can be read without an instance. The constant resolvers on this type extend
    ''' it with one more dotted segment, as in "photoshop.psoperatingsystem.pswindows".
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psoperatingsystem"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psoperatingsystem"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim __actionnoparam As New action_noparam(ResolverActionAttributes.Supported)
        _actions.Add(__actionnoparam)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids passed here must match SubjectTypeIds and ResultTypeIds
            ' above, so change all of them together.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsOperatingSystemType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' A new Result is built on each call, so no two calls share an object.
            Dim result As New Result
            ' Only TypeId is set, so the caller gets a typed placeholder rather than a value.
            result.TypeId = PhotoshopPsOperatingSystemType.Id
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
