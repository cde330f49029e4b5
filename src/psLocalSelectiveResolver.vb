' Maps the psLocalSelective palette member to the integer 7. It resolves against a
' PhotoshopPsPaletteTypeType subject, which is the typed Result that PsPaletteTypeResolver
' returns, and it answers with IntegerType.Id. InitializeMetadata registers one action. CanHandle
' admits only a parameterless accessor, and Execute then sets and returns the integer Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


''' <summary>
''' The Export attribute makes the class available to MEF composition as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psLocalSelectiveResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registered as LastMethod, as is every other constant resolver in this document.
        Dim a As New action_noparam(ResolverActionAttributes.LastMethod)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLocalSelective"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPaletteTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspalettetype.pslocalselective"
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
            MyBase.New("noparam", attributes, PhotoshopPsPaletteTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only when there are zero parameters; an accessor carrying arguments is
        ''' declined.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As cyrevan.script.common.Result
            ' The Result is stored on the accessor and resolved is set before that same object is
            ' returned.
            result = cyrevan.script.common.IntegerType.Result(7)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
