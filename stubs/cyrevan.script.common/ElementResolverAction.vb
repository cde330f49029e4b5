' Stand-in for the scripting host's SDK (cyrevan.script.common): not the host's own code.

Public MustInherit Class ElementResolverAction
    Implements IElementResolverAction

    Private ReadOnly m_subjectTypeId As String
    Private ReadOnly m_parameters As New List(Of ElementResolverParameter)

    Public Sub New(name As String, attributes As ResolverActionAttributes, subjectTypeId As String, resultTypeId As String)
        m_subjectTypeId = subjectTypeId
    End Sub

    Public ReadOnly Property SubjectTypeId As String Implements IElementResolverAction.SubjectTypeId
        Get
            Return m_subjectTypeId
        End Get
    End Property

    Public Sub Add(parameter As ElementResolverParameter)
        m_parameters.Add(parameter)
    End Sub

    Public MustOverride Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean Implements IElementResolverAction.CanHandle

    Public MustOverride Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object Implements IElementResolverAction.Execute
End Class

''' <summary>Describes one argument of an action, for the host's hints.</summary>
Public Class ElementResolverParameter
    Public Sub New(name As String, typeId As String)
    End Sub

    Public Sub New(name As String, typeId As String, isOptional As Boolean)
    End Sub
End Class

''' <summary>Hints the host keeps for an action or resolver; they do not change how it runs.</summary>
<Flags>
Public Enum ResolverActionAttributes As Long
    None = 0
    Constant = 1L << 0
    [Static] = 1L << 1
    IsConstant = 1L << 2
    [Default] = 1L << 3
    Instrumentable = 1L << 4
    FROM_OBJECT_RESOLVER = 1L << 5
    DOES_EXECUTE_ON_MISS = 1L << 6
    Strict = 1L << 7
    CanGetResult = 1L << 8
    THROUGH_GET = 1L << 9
    ShowNoParamProperty = 1L << 10
    NoParam = 1L << 11
    IsValue = 1L << 12
    Has0ParamPerm = 1L << 13
    ENFORCE_0_PARAM = 1L << 14
    ConstantImmutableResult = 1L << 15
    AccessConstant = 1L << 16
    SupportsIntellisense = 1L << 17
    LastMethod = 1L << 18
    [Global] = 1L << 19
    SecurityModelConstant = 1L << 20
    NoHints = 1L << 21
    Image128 = 1L << 22
    ConstantValue = 1L << 23
    A128 = 1L << 24
    StaticConstant = 1L << 25
    [Property] = 1L << 26
    Method = 1L << 27
    Supported = 1L << 28
    ForForEachElement = 1L << 29
    ForEnumerateElement = 1L << 30
    FileSystemCall = 1L << 31
    EQUIVALENT_CONSTANT = 1L << 32
    SubjectParent = 1L << 33
    NoImage = 1L << 34
    NoAttributes = 1L << 35
    ResultAsMaster = 1L << 36
    IsDefault = 1L << 37
    CreateObject = 1L << 38
    System = 1L << 39
End Enum
