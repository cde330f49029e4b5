''' <summary>
''' Exposes PsSpherizeMode as a script element of a Photoshop subject that yields a
''' PsSpherizeModeType result. Exported through MEF as an IElementResolver, it registers a single
''' parameterless action in InitializeMetadata. That action's Execute hands back a Result holding
''' only the type id. Its result type is the subject type of the psNormalSpherize,
''' psHorizontalSpherize and psVerticalSpherize resolvers. A script therefore reaches those integer
''' constants by going through the element this class produces.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(script.common.IElementResolver))> _
Public Class PsSpherizeModeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        '--- Actions ---
        Dim a0 As New action_noparam(0)
        ' Only one action is registered, so a parameterised access has nothing to match in this
        ' resolver.
        _actions.Add(a0)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsSpherizeMode"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsSpherizeModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' The action constructor passes the same PhotoshopType.Id as its subject; changing one without
    ''' the other would make them disagree.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' The three spherize constants build their ids by appending a dot and their lowercased name to
    ''' this string.
    ''' </summary>
    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psspherizemode"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psspherizemode"
        End Get
    End Property

    '# Actions #####################################################################################

    Public Class action_noparam
        Inherits script.common.ElementResolverAction
        Public Sub New(ByVal attributes As script.common.ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsSpherizeModeType.Id)
        End Sub

        ''' <summary>
        ''' Accepts the access only when accessor.Has0Params is true.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As script.common.IElementResolver, ByVal scope As script.common.Scope, ByVal context As script.common.ElementContext, ByVal accessor As script.common.ElementAccessor) As Boolean

            If accessor.Has0Params Then
                Return True
            End If
            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As script.common.IElementResolver, ByVal scope As script.common.Scope, ByVal context As script.common.ElementContext, ByVal accessor As script.common.ElementAccessor) As Object

            Dim result = New script.common.Result
            ' The result carries a type id but no value; the constants resolved against this type
            ' supply the integers.
            result.TypeId = PhotoshopPsSpherizeModeType.Id

            accessor.result = result
            ' The accessor receives the result before it is flagged resolved, and that stored
            ' result is what Execute returns.
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class

End Class
