' Returns the fixed integer 3 for the member psOpenCMYK of a value typed
' PhotoshopPsOpenDocumentModeType.Id. InitializeMetadata registers a single action flagged
' Constant, which matches only bare accesses. Execute writes IntegerType.Result(3) to the accessor
' and marks it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psOpenCMYKResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the type that PsOpenDocumentModeResolver produces, and the result
            ' type is integer.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The action does not match if the access has parameters.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' No input is consulted. Across this subject type, psOpenGray gives 1, psOpenRGB gives
            ' 2, psOpenCMYK gives 3 and psOpenLab gives 4.
            accessor.result = IntegerType.Result(3)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The Constant flag matches an Execute whose result never varies.
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psOpenCMYK"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsOpenDocumentModeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The Id is the parent key "photoshop.psopendocumentmode" with ".psopencmyk" appended.
            Return "photoshop.psopendocumentmode.psopencmyk"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Every constant resolver shown shares this image key.
            Return "constant"
        End Get
    End Property
End Class
