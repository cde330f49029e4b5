' Returns the fixed integer 4 for the member psNewLab of a value typed
' PhotoshopPsNewDocumentModeType.Id. InitializeMetadata registers one Constant action, which
' matches only bare accesses. Its Execute writes IntegerType.Result(4) to the accessor and marks
' it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psNewLabResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject type is the result type of PsNewDocumentModeResolver, and the result
            ' type here is integer.
            MyBase.New("noparam", attributes, PhotoshopPsNewDocumentModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' If the accessor has any parameters, this action does not match.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The arguments are not consulted. Among its siblings, psNewGray gives 1 and psNewRGB
            ' gives 2, while this gives 4.
            accessor.result = IntegerType.Result(4)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The Constant flag matches an Execute that depends on no input.
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNewLab"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsNewDocumentModeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The Id is the parent key "photoshop.psnewdocumentmode" with ".psnewlab" appended.
            Return "photoshop.psnewdocumentmode.psnewlab"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' All of the integer constant resolvers share this image key.
            Return "constant"
        End Get
    End Property
End Class
