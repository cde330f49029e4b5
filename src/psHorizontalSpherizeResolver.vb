''' <summary>
''' Defines psHorizontalSpherize as a constant of the PsSpherizeMode type that evaluates to the
''' integer 2. The MEF Export attribute makes it discoverable as an IElementResolver. Its subject
''' type is PsSpherizeModeType, which the PsSpherizeMode resolver yields, so it is reached through
''' that element. It registers one action, which accepts only parameterless access and answers with
''' an IntegerType result. Sibling spherize constants return 1 for normal and 3 for vertical.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(script.common.IElementResolver))> _
Public Class psHorizontalSpherizeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        '--- Actions ---
        Dim a0 As New action_noparam(128)
        ' The only action, built with attributes value 128 as the other constant resolvers do.
        _actions.Add(a0)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psHorizontalSpherize"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return script.common.IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Must match the subject id given to the action constructor below.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSpherizeModeType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            ' The PsSpherizeMode resolver's Id followed by ".pshorizontalspherize".
            Return "photoshop.psspherizemode.pshorizontalspherize"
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
            MyBase.New("noparam", attributes, PhotoshopPsSpherizeModeType.Id, script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' True only when accessor.Has0Params; otherwise this constant does not apply.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As script.common.IElementResolver, ByVal scope As script.common.Scope, ByVal context As script.common.ElementContext, ByVal accessor As script.common.ElementAccessor) As Boolean

            If accessor.Has0Params Then
                Return True
            End If
            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As script.common.IElementResolver, ByVal scope As script.common.Scope, ByVal context As script.common.ElementContext, ByVal accessor As script.common.ElementAccessor) As Object

            ' Always 2, independent of the arguments passed to Execute.
            Dim result = script.common.IntegerType.Result(2)

            accessor.result = result
            ' Set after the result is assigned; the returned value is accessor.result itself.
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class

End Class
