' Registers a resolver that turns a bare PsAnchorPosition element into a result typed
' PhotoshopPsAnchorPositionType.Id with no value attached. MEF exports the class as an
' IElementResolver. InitializeMetadata adds one action, whose CanHandle admits only the
' parameterless form and whose Execute builds the typed result. Resolvers such as
' psTopLeftResolver and psBottomRightResolver name this id as their subject type, so the anchor
' integers 1 to 9 hang off this result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PsAnchorPositionResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The third and fourth arguments match SubjectTypeIds and ResultTypeIds below, so the
            ' action and the resolver describe the same hop.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsAnchorPositionType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any parameter count other than zero makes this action decline.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim r As Result = New Result()

            ' The result holds only the type id, which later resolvers compare against their
            ' subject type.
            With r
                .TypeId = PhotoshopPsAnchorPositionType.Id
            End With

            ' The accessor keeps the result and the resolved flag, and Execute returns that same
            ' object.
            accessor.result = r
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Passing 0 leaves every attribute flag clear, whereas the nine anchor constant resolvers
        ' pass IsConstant.
        Dim act = New action_noparam(0)

        _actions.Add(act)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsAnchorPosition"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsAnchorPositionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psanchorposition"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psanchorposition"
        End Get
    End Property

End Class
