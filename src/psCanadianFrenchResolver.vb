' Resolves #photoshop.pslanguage.pscanadianfrench to the fixed integer 4 when applied to a subject
' tagged PhotoshopPsLanguageType.Id. InitializeMetadata adds a single action created with the
' CONSTANT attribute. That action's CanHandle accepts only access without arguments. Execute
' disregards every input apart from the accessor, so each resolution stores the same integer
' Result on the accessor and flags it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported as an IElementResolver so composition can discover it.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psCanadianFrenchResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' This is the only registered action, so an expression with arguments has nothing to match
        ' in this resolver.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCanadianFrench"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This is the same subject type that psBrazillianPortuguese and psDanish declare, so
            ' all three act on one kind of subject.
            Return PhotoshopPsLanguageType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pslanguage.pscanadianfrench"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Shares the "constant" image key with the other constant members.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psCanadianFrench|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.pslanguage.pscanadianfrench							               |
    '| Resolves To	     | photoshop.pslanguage.pscanadianfrench				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsLanguageType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop pslanguage <b>pscanadianfrench</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids must stay equal to SubjectTypeIds and ResultTypeIds declared above.
            MyBase.New("noparam", attributes, PhotoshopPsLanguageType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' An accessor carrying even one argument makes this return False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(4) 'return constant
            accessor.result = result
            ' The value 4 differs from its language siblings, 13 and 17. psLeftJustified also
            ' returns 4, but under a different subject type.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
