' Resolves #photoshop.pslanguage.psdanish to the fixed integer 17 when applied to a subject tagged
' PhotoshopPsLanguageType.Id. InitializeMetadata adds one action flagged CONSTANT. That action
' accepts only argument-free access. Execute ignores the resolver, scope and context, so each call
' stores the same integer Result on the accessor and marks it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported as an IElementResolver so composition finds it.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psDanishResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' This is the only action, so expressions that pass arguments are not resolved by this
        ' class.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psDanish"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The same subject type is declared by psBrazillianPortuguese and psCanadianFrench.
            Return PhotoshopPsLanguageType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pslanguage.psdanish"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the shared "constant" image key.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psDanish|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.pslanguage.psdanish							               |
    '| Resolves To	     | photoshop.pslanguage.psdanish				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsLanguageType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop pslanguage <b>psdanish</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids duplicate the SubjectTypeIds and ResultTypeIds values above and must be
            ' edited together with them.
            MyBase.New("noparam", attributes, PhotoshopPsLanguageType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Returns True only when the accessor holds no parameters.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(17) 'return constant
            accessor.result = result
            ' The value 17 differs from the sibling language values 13 and 4, so keep the members
            ' distinct when editing.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
