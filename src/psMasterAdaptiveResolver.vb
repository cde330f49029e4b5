' Resolves the psMasterAdaptive palette member to the integer 11. It hangs off
' PhotoshopPsPaletteTypeType.Id, the type that PsPaletteTypeResolver hands back, and produces an
' IntegerType Result. One action, registered in InitializeMetadata, handles only parameterless
' accessors. Its Execute ignores resolver, scope and context and writes a fixed Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


<Export(GetType(IElementResolver))> _
Public Class psMasterAdaptiveResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' LastMethod here, against None on the PsPaletteType type resolver.
        Dim a As New action_noparam(ResolverActionAttributes.LastMethod)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psMasterAdaptive"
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
            Return "photoshop.pspalettetype.psmasteradaptive"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' ImageKeys is "constant" here, whereas PsPaletteTypeResolver uses "pspalettetype".
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPaletteTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Only the parameter count is checked; the subject and scope play no part in the decision.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As cyrevan.script.common.Result
            ' The Result is stored on the accessor before resolved is set, and the stored object
            ' is what gets returned.
            result = cyrevan.script.common.IntegerType.Result(11)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
