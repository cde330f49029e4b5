' Resolves psWave, a reference with no parameters on a PhotoshopPsWarpStyleType subject, to the
' fixed integer 10. The class is exported through MEF as an IElementResolver, and one nested
' action carries the zero-parameter match and the value.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

#Region "actions"

''' <summary>
'''  Represents the photoshop psWave value.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psWaveResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            ' Extends the warp-style key "photoshop.pswarpstyle" with one more segment, even
            ' though the name resembles the wave-type values.
            Return "photoshop.pswarpstyle.pswave"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psWave"
        End Get
    End Property
    ''' <summary>
    ''' The result is an integer, while the subject is the warp-style type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsWarpStyleType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' Registers exactly one action, flagged Constant, because Execute ignores its inputs.
        Dim a As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsWarpStyleType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Declines any reference that carries parameters.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces a fresh result holding 10 on each call. It stores the result on the
            ' accessor, marks the accessor resolved and returns that same object, without checking
            ' the parameters itself.
            Dim res As Result = IntegerType.Result(10)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The image key is shared with all the value resolvers shown.
            Return "constant"
        End Get
    End Property
End Class
#End Region

#Region "values"

#End Region
