' Provides the psDocumentBounds constant under the PsIllustratorPathType subject as a MEF-exported
' IElementResolver returning an integer. Its one action, marked Constant, accepts only a bare
' access. It writes IntegerType.Result(1) to the accessor and flags it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class psDocumentBoundsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psDocumentBounds"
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
            ' TypeId gives the instance this same key; its prefix is the
            ' "photoshop.psillustratorpathtype" Id of the parent type resolver.
            Return "photoshop.psillustratorpathtype.psdocumentbounds"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This is the shared "constant" image key; only the type resolvers use a per-element
            ' key.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsIllustratorPathTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Has0Params is the sole test; the resolver, scope and context arguments are not
            ' consulted here.
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The value 1 is the lowest of the path-type values, with psAllPaths at 2 and
            ' psNamedPath at 3. Result and resolved are set on the accessor before the same Result
            ' is returned.
            Dim resultValue As Result = IntegerType.Result(1)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
