' Resolves #photoshop.pslanguage.psbrazillianportuguese to the fixed integer 13 on a subject
' tagged PhotoshopPsLanguageType.Id. InitializeMetadata registers a single action flagged
' CONSTANT. That action's CanHandle admits only argument-free access. Its Execute ignores the
' resolver, scope, context and subject and always produces the same integer Result, stores it on
' the accessor and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute lets composition load this class as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psBrazillianPortugueseResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' There is no other action, so an expression that supplies arguments is not handled by
        ' this resolver.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBrazillianPortuguese"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject must carry the PhotoshopPsLanguageType tag; the siblings
            ' psCanadianFrench and psDanish declare the same subject type.
            Return PhotoshopPsLanguageType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pslanguage.psbrazillianportuguese"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the generic "constant" image key that all the constant-valued members share.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psBrazillianPortuguese|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.pslanguage.psbrazillianportuguese							               |
    '| Resolves To	     | photoshop.pslanguage.psbrazillianportuguese				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsLanguageType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop pslanguage <b>psbrazillianportuguese</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids duplicate SubjectTypeIds and ResultTypeIds and must be kept identical to
            ' them.
            MyBase.New("noparam", attributes, PhotoshopPsLanguageType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Returns True only when no arguments are present, so any argument count above zero is
            ' rejected.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(13) 'return constant
            accessor.result = result
            ' The value 13 differs from psCanadianFrench (4) and psDanish (17), so an edit should
            ' keep the language members distinct.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
