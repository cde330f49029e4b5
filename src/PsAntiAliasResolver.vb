' Registers a resolver that maps a bare PsAntiAlias element to a result typed
' PhotoshopPsAntiAliasType.Id that carries no value. MEF exports it as an IElementResolver. The
' one action added in InitializeMetadata admits only calls without parameters, and its Execute
' returns the typed result after storing it on the accessor. psCrispResolver declares this same id
' as its subject type, so psCrisp, which yields 3, is reached from the result built here.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PsAntiAliasResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject PhotoshopType.Id and result PhotoshopPsAntiAliasType.Id are the same pair
            ' the class reports through SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsAntiAliasType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Parameters of any kind make CanHandle return False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim r = New Result()

            ' No Obj is assigned; the type id alone is what follows on.
            With r
                .TypeId = PhotoshopPsAntiAliasType.Id
            End With

            ' Setting resolved together with result marks the accessor as finished, and the same
            ' object is returned.
            accessor.result = r
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The 0 attributes value means no flags, in contrast to IsConstant on the value resolvers.
        Dim act = New action_noparam(0)

        _actions.Add(act)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsAntiAlias"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsAntiAliasType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psantialias"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psantialias"
        End Get
    End Property

End Class
