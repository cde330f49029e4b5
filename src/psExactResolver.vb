' Exports a resolver named psExact that, for a subject of type PhotoshopPsPaletteTypeType.Id,
' yields the integer 1. MEF picks the class up through its IElementResolver export, and
' InitializeMetadata registers its single action. That action's CanHandle admits only
' zero-parameter access, and its Execute wraps the literal via IntegerType.Result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psExactResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psExact"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' The subject is PhotoshopPsPaletteTypeType.Id, and the Id below carries the matching
    ''' "pspalettetype" segment.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPaletteTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspalettetype.psexact"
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
            MyBase.New("noparam", attributes, PhotoshopPsPaletteTypeType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An accessor with any parameters makes this return False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The constant is 1; psLocalAdaptiveResolver on the same subject returns 8, which
            ' keeps the two apart.
            Dim result As Result = IntegerType.Result(1)
            accessor.result = result
            ' Both result and resolved are set on the accessor before the same object is returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
