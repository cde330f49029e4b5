Imports cyrevan.script.common

''' <summary>
''' Base of every resolver in this plug-in. A resolver fills _actions in InitializeMetadata; the
''' host reads them through Actions, which runs InitializeMetadata once, on first use.
''' </summary>
Public MustInherit Class AbstractPhotoshopResolver
    Implements IElementResolver

    Protected Const [Default] As ResolverActionAttributes = ResolverActionAttributes.Default

    Protected _actions As New List(Of IElementResolverAction)
    Protected m_attributes As ResolverActionAttributes = ResolverActionAttributes.None
    Private m_initialized As Boolean

    ''' <summary>MEF creates every resolver through this constructor.</summary>
    Public Sub New()
    End Sub

    Public MustOverride ReadOnly Property Name As String Implements IElementResolver.Name
    Public MustOverride ReadOnly Property TypeId As String Implements IElementResolver.TypeId
    Public MustOverride ReadOnly Property SubjectTypeIds As String Implements IElementResolver.SubjectTypeIds
    Public MustOverride ReadOnly Property ResultTypeIds As String Implements IElementResolver.ResultTypeIds
    Public MustOverride ReadOnly Property ImageKeys As String Implements IElementResolver.ImageKeys

    Protected MustOverride Sub InitializeMetadata()

    Public ReadOnly Property Actions As IList(Of IElementResolverAction) Implements IElementResolver.Actions
        Get
            If Not m_initialized Then
                m_initialized = True
                InitializeMetadata()
            End If
            Return _actions
        End Get
    End Property
End Class
