' Supplies psMediumGrid as a MEF-exported IElementResolver: an integer constant under the
' PsGridSize subject. A single action carrying the Constant attribute handles only a bare access
' with no parameters and answers it with the integer 3.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class psMediumGridResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psMediumGrid"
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
            ' Its prefix ties the key to the PsGridSize resolver's Id, and TypeId reports the same
            ' string.
            Return "photoshop.psgridsize.psmediumgrid"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This is the same "constant" key as the other constant resolvers use, whereas the
            ' type resolvers each have a lowercase key of their own.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGridSizeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' CanHandle reads nothing but the parameter count.
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The value 3 sits between psSmallGrid at 2 and psLargeGrid at 4. The accessor
            ' receives the Result and is marked resolved, and its result is what the caller gets
            ' back.
            Dim resultValue As Result = IntegerType.Result(3)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
