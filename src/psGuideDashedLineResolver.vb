' Makes psGuideDashedLine available as a MEF-exported IElementResolver whose subject is the
' PsGuideLineStyle type and whose result is an integer. The single Constant-flagged action answers
' a parameterless access by storing the integer 2 on the accessor and returning it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class psGuideDashedLineResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psGuideDashedLine"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsGuideLineStyleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The key is the PsGuideLineStyle resolver's Id, "photoshop.psguidelinestyle", plus a
            ' final segment.
            Return "photoshop.psguidelinestyle.psguidedashedline"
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

    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base receives the action name "noparam", then the attributes, then the subject
            ' id and then the result id, the same pair the outer class exposes.
            MyBase.New("noparam", attributes, PhotoshopPsGuideLineStyleType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The value 2 keeps this constant distinct from psGuideSolidLine, which returns 1
            ' under the same subject. The Result is placed on the accessor, and that same object
            ' is returned.
            Dim resultValue As Result = IntegerType.Result(2)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
