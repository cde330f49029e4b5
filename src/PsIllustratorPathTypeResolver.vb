' Supplies the PsIllustratorPathType element through a MEF export of IElementResolver, keyed
' "photoshop.psillustratorpathtype". Its one action accepts a parameterless access on a Photoshop
' subject and marks the accessor resolved with a Result tagged by the path-type id. That id is the
' subject that psDocumentBounds, psAllPaths and psNamedPath build on.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class PsIllustratorPathTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsIllustratorPathType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsIllustratorPathTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psillustratorpathtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' TypeId returns the shared Id, so the instance reports the same key as the class, and
            ' the three path-type constants use it as the prefix of their own Id.
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psillustratorpathtype"
        End Get
    End Property


    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject id given here matches SubjectTypeIds and the result id matches
            ' ResultTypeIds; both pairs should change together.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsIllustratorPathTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Only TypeId is filled on the fresh Result; beyond the zero-parameter check in
            ' CanHandle, nothing else is read from the accessor.
            Dim resultValue As New Result()
            resultValue.TypeId = PhotoshopPsIllustratorPathTypeType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
