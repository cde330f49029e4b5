' Resolves the zero-argument constant psWorkPath to the integer 3, taking
' PhotoshopPsPathKindType.Id as its subject rather than one of the PDF types. InitializeMetadata
' adds one Global action. CanHandle requires that no parameters were given, and Execute wraps 3 in
' an IntegerType result, stores it on the accessor and marks it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The MEF export registers this class as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psWorkPathResolver
    Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()
        Dim a_noparam As New action_noparam(ResolverActionAttributes.Global)
        _actions.Add(a_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psWorkPath"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPathKindType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The Id is built on the photoshop.pspathkind prefix, not on either PDF type's Id.
            Return "photoshop.pspathkind.psworkpath"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the path kind type id, and it must match SubjectTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsPathKindType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' psPDF15 also yields 3, but its subject is the compatibility type, not the path kind.
            Dim result As Result = IntegerType.Result(3)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
