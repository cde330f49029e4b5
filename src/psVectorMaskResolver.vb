' Maps the psVectorMask path-kind member to the integer 4. The subject is
' PhotoshopPsPathKindType.Id, produced by PsPathKindResolver, and the result is typed
' IntegerType.Id. InitializeMetadata registers the only action. CanHandle admits it when the
' accessor has no parameters, and Execute stores a fixed Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


''' <summary>
''' MEF composition finds this resolver through the IElementResolver export.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psVectorMaskResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' LastMethod, unlike the None on PsPathKindResolver's action.
        Dim a As New action_noparam(ResolverActionAttributes.LastMethod)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psVectorMask"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPathKindType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The Id is PsPathKindResolver.Id followed by the member name in lower case.
            Return "photoshop.pspathkind.psvectormask"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPathKindType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Only a parameterless accessor is handled.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As cyrevan.script.common.Result
            ' psWebPaletteResolver also yields 4, under the palette type; here the Result is
            ' stored on the accessor and flagged resolved.
            result = cyrevan.script.common.IntegerType.Result(4)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
