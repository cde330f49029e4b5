' Resolves #photoshop.psintent.pssaturation to the fixed integer 2 when applied to a subject
' tagged PhotoshopPsIntentType.Id. InitializeMetadata registers a single action created with the
' CONSTANT attribute. That action accepts only access without arguments. Its Execute ignores the
' resolver, scope and context, so each call stores the same integer Result on the accessor and
' flags it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported as an IElementResolver so composition picks it up.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psSaturationResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' There is no other action, so expressions that pass arguments are not handled by this
        ' resolver.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psSaturation"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject must carry the PhotoshopPsIntentType tag; this is the only member shown
            ' with that subject type.
            Return PhotoshopPsIntentType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psintent.pssaturation"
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
    '|psSaturation|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psintent.pssaturation							               |
    '| Resolves To	     | photoshop.psintent.pssaturation				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsIntentType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop psintent <b>pssaturation</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids duplicate SubjectTypeIds and ResultTypeIds above and must be edited
            ' together with them.
            MyBase.New("noparam", attributes, PhotoshopPsIntentType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Returns True only when the accessor holds no parameters.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(2) 'return constant
            accessor.result = result
            ' psCenter and psDebuggerOnError also return 2, so the integer alone does not tell
            ' these members apart; only their subject types differ.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
