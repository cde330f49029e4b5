' Exposes the single matte-type member psBackgroundColorMatte as an MEF-exported resolver. Its one
' Constant action accepts only zero-argument accesses on a PhotoshopPsMatteTypeType subject and
' stores IntegerType.Result(3) in the accessor before marking it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'''<summary>
'Resolves to an enumerated value representing:
'psBackgroundColorMatte
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psBackgroundColorMatteResolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the matte type, and the result is an integer.
            MyBase.New("noparam", attributes, PhotoshopPsMatteTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 3, the same integer psSolidFillLayer and psPrime105 return, so the subject
            ' type is what separates them.
            Dim resultValue As Result = IntegerType.Result(3)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBackgroundColorMatte"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsMatteTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Follows the photoshop.psmattetype prefix, plus the lower-case member name.
            Return "photoshop.psmattetype.psbackgroundcolormatte"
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
End Class
