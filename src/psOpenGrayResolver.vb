' Returns the fixed integer 1 for the member psOpenGray of a value typed
' PhotoshopPsOpenDocumentModeType.Id. Its one action is registered with the Constant flag and
' applies only to parameterless accesses. Execute stores IntegerType.Result(1) on the accessor
' without reading any argument.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psOpenGrayResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This uses PsOpenDocumentModeResolver's result type as its subject and yields an
            ' integer.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accesses that carry parameters are declined.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The value is fixed. Its siblings are psOpenRGB 2, psOpenCMYK 3 and psOpenLab 4,
            ' while this gives 1.
            accessor.result = IntegerType.Result(1)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Flagged Constant because the output does not depend on the call.
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psOpenGray"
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
            ' This is the parent Id "photoshop.psopendocumentmode" with the member name appended.
            Return "photoshop.psopendocumentmode.psopengray"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The same image key is used by all the constant resolvers.
            Return "constant"
        End Get
    End Property
End Class
