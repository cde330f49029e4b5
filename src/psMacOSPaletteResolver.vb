' Gives the palette member psMacOSPalette the integer value 2. It accepts the subject
' PhotoshopPsPaletteTypeType.Id and has the result type IntegerType.Id, which match what the
' nested action passes to its base constructor. Only an accessor with no parameters is handled.
' Execute then stores IntegerType.Result(2) on the accessor and flags it resolved.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


''' <summary>
''' MEF picks this class up through its Export as IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psMacOSPaletteResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_noparam(ResolverActionAttributes.LastMethod)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psMacOSPalette"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPaletteTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Built from PsPaletteTypeResolver.Id plus this member's lower-case name.
            Return "photoshop.pspalettetype.psmacospalette"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPaletteTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Any parameter on the accessor makes this return False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As cyrevan.script.common.Result
            ' psClippingPathResolver also yields 2, but for a path-kind subject, so equal integers
            ' from different subject types come from different constants.
            result = cyrevan.script.common.IntegerType.Result(2)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
