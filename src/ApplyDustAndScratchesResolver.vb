' Exposes a dust-and-scratches filter as a script element on art layers, and MEF discovers it
' through the IElementResolver export. InitializeMetadata registers one action with two
' integer-typed parameters. The nested action runs only after an element that produced an art
' layer. It then hands the unquoted arguments to that layer object and resolves to an empty
' result.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

' Export for MEF
<Export(GetType(IElementResolver))>
Public Class ApplyDustAndScratchesResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Action that takes an art layer as input and yields the empty type, consistent with the
    ''' resolver's subject and result type ids.
    ''' </summary>
    Public Class action_artlayer_applydustandscratches
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only an art layer coming from the previous element qualifies; every other type
            ' returns False.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' param1 and param2 line up with Radius and Threshold in InitializeMetadata; both are
            ' passed on as strings after UndoubleQuotes.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)

            ' Late-bound call on an Object-typed value, so ApplyDustAndScratches and its
            ' two-argument shape are checked only when this line runs.
            Dim obj As Object = accessor.prev.result.Obj
            obj.ApplyDustAndScratches(param1, param2)

            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    ''' <summary>
    ''' Declares Radius then Threshold, both as IntegerType; this order must stay in step with the
    ''' positional arguments in Execute.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_applydustandscratches = New action_artlayer_applydustandscratches(ResolverActionAttributes.None)
        Dim param1 = New ElementResolverParameter("Radius", IntegerType.Id, False)
        action_artlayer_applydustandscratches.Add(param1)
        Dim param2 = New ElementResolverParameter("Threshold", IntegerType.Id, False)
        action_artlayer_applydustandscratches.Add(param2)
        MyBase._actions.Add(action_artlayer_applydustandscratches)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyDustAndScratches"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared identifier that TypeId also returns, so both always give the same string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applydustandscratches"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applydustandscratches"
        End Get
    End Property
End Class
