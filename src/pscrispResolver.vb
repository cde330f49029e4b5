' Resolves psCrisp, a parameterless name on a value typed PhotoshopPsAntiAliasType.Id, to the
' fixed integer 3. MEF exports the class as an IElementResolver. InitializeMetadata registers one
' action_noparam, whose CanHandle accepts only the bare name and whose Execute returns the integer
' without reading scope, context or earlier results.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class psCrispResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the type PsAntiAliasResolver yields, which makes psCrisp reachable
            ' from that resolver. The result is an integer, matching ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsAntiAliasType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' With parameters present, the action is not applied.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' This is a fixed value of 3, the same integer psTopRight returns under the
            ' anchor-position subject, so the subject type is what tells the two apart.
            Dim r As Result = cyrevan.script.common.IntegerType.Result(3)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' IsConstant is passed, and the value returned never varies.
        Dim act = New action_noparam(ResolverActionAttributes.IsConstant)
        _actions.Add(act)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCrisp"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsAntiAliasType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id nests pscrisp under photoshop.psantialias. The class is named
            ' psCrispResolver, while the file name is spelled pscrisp.
            Return "photoshop.psantialias.pscrisp"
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

End Class
