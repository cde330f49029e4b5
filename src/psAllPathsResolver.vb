' Exposes psAllPaths, a constant on the PsIllustratorPathType subject, through a MEF export of
' IElementResolver. The nested action carries the Constant attribute and accepts only a
' parameterless access. It resolves that access to the integer 2 produced by IntegerType.Result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class psAllPathsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psAllPaths"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsIllustratorPathTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Built as the path-type resolver's Id plus a final segment, so the dotted key nests
            ' this constant under PsIllustratorPathType.
            Return "photoshop.psillustratorpathtype.psallpaths"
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
            ' The subject PsIllustratorPathType and result IntegerType here must agree with the
            ' outer SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsIllustratorPathTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The path-type constants take 1 (psDocumentBounds), 2 (this one) and 3 (psNamedPath),
            ' so each maps to a distinct integer; the value is stored and returned through the
            ' accessor.
            Dim resultValue As Result = IntegerType.Result(2)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
