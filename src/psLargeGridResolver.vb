' Exposes psLargeGrid through a MEF export of IElementResolver as an integer constant whose
' subject is the PsGridSize type. Its one action, flagged Constant, accepts a parameterless access
' and resolves it to the integer 4.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class psLargeGridResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLargeGrid"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsGridSizeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The dotted key is the PsGridSize resolver's "photoshop.psgridsize" plus this
            ' constant's own segment.
            Return "photoshop.psgridsize.pslargegrid"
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

    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject PsGridSize and result IntegerType must agree with the outer
            ' SubjectTypeIds and ResultTypeIds properties.
            MyBase.New("noparam", attributes, PhotoshopPsGridSizeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' No other condition is checked: the context and scope play no part in the decision.
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The grid-size constants run psNoGrid 1, psSmallGrid 2, psMediumGrid 3 and this one
            ' 4, each with its own integer. The Result is stored on the accessor, which is marked
            ' resolved, and then returned.
            Dim resultValue As Result = IntegerType.Result(4)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
