''' <summary>
''' Defines psStrikeOff as a constant of the PsStrikeThruType type evaluating to the integer 1.
''' Exported to MEF as an IElementResolver, it applies to subjects of PsStrikeThruType, the type
''' produced by the PsStrikeThruType resolver, and yields an IntegerType. Its single action handles
''' only parameterless access. Its Execute stores the integer in the accessor, sets the resolved
''' flag and returns the stored result. psStrikeHeight and psStrikeBox give 2 and 3 by the same
''' route.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(script.common.IElementResolver))> _
Public Class psStrikeOffResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        '--- Actions ---
        Dim a0 As New action_noparam(128)
        ' Registers the sole action with attributes value 128, passed straight to
        ' ElementResolverAction.
        _actions.Add(a0)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psStrikeOff"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return script.common.IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Must equal the subject id given to the action constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsStrikeThruTypeType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            ' The PsStrikeThruType resolver's Id plus ".psstrikeoff".
            Return "photoshop.psstrikethrutype.psstrikeoff"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    '# Actions #####################################################################################

    Public Class action_noparam
        Inherits script.common.ElementResolverAction
        Public Sub New(ByVal attributes As script.common.ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsStrikeThruTypeType.Id, script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only for accessor.Has0Params.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As script.common.IElementResolver, ByVal scope As script.common.Scope, ByVal context As script.common.ElementContext, ByVal accessor As script.common.ElementAccessor) As Boolean

            If accessor.Has0Params Then
                Return True
            End If
            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As script.common.IElementResolver, ByVal scope As script.common.Scope, ByVal context As script.common.ElementContext, ByVal accessor As script.common.ElementAccessor) As Object

            ' Always 1, independent of resolver, scope and context.
            Dim result = script.common.IntegerType.Result(1)

            accessor.result = result
            ' Flagged after assignment; the returned value is the object now held in
            ' accessor.result.
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class

End Class
