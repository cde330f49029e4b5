' Registers psNamedPath, exported through MEF as an IElementResolver, as an integer constant on
' the PsIllustratorPathType subject. Its single Constant-flagged action responds to an access with
' no parameters by putting the integer 3 on the accessor and marking it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class psNamedPathResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNamedPath"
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
            ' The key adds one segment to "photoshop.psillustratorpathtype", the Id of the
            ' PsIllustratorPathType resolver.
            Return "photoshop.psillustratorpathtype.psnamedpath"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This image key is identical to the other constants' image key.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The arguments are name, attributes, subject id and result id, in that order; the ids
            ' must keep matching the outer class's SubjectTypeIds and ResultTypeIds.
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
            ' The value 3 is the highest path-type value, after psDocumentBounds at 1 and
            ' psAllPaths at 2. The same Result object ends up both on the accessor and as the
            ' return value.
            Dim resultValue As Result = IntegerType.Result(3)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
