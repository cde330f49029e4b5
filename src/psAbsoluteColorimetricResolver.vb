' Defines the psAbsoluteColorimetric constant as a MEF-exported IElementResolver on the PsIntent
' subject type, with an integer result. Its single action is flagged Constant. For an access with
' no parameters, it leaves the integer 4 on the accessor as the resolved value and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class psAbsoluteColorimetricResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psAbsoluteColorimetric"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsIntentType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The key extends the PsIntent resolver's Id, "photoshop.psintent", by one dotted
            ' segment.
            Return "photoshop.psintent.psabsolutecolorimetric"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Every constant resolver in this document shares the "constant" image key, unlike the
            ' four type resolvers, which use their own names.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsIntentType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The value 4 sets this constant apart from its PsIntent siblings, psPerceptual at 1
            ' and psRelativeColorimetric at 3; the accessor then holds and returns that same
            ' Result.
            Dim resultValue As Result = IntegerType.Result(4)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
