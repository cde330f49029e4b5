' Resolves #photoshop.psjustification.pscenterjustified to the fixed integer 5 on a subject tagged
' PhotoshopPsJustificationType.Id, the tag that PsJustificationResolver assigns.
' InitializeMetadata registers one action flagged CONSTANT. That action accepts only argument-free
' access and ignores the resolver, scope and context, so every call stores the same integer Result
' on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported to composition as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psCenterJustifiedResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' This is the sole action, so an expression that passes arguments stays unresolved here.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCenterJustified"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This equals the TypeId that PsJustificationResolver.Execute sets, which ties this
            ' member to #photoshop.psjustification.
            Return PhotoshopPsJustificationType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psjustification.pscenterjustified"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the shared "constant" image key instead of a key of its own.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psCenterJustified|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjustification.pscenterjustified							               |
    '| Resolves To	     | photoshop.psjustification.pscenterjustified				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsJustificationType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop psjustification <b>pscenterjustified</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids repeat the ones declared above and must change together
            ' with them.
            MyBase.New("noparam", attributes, PhotoshopPsJustificationType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' For example, a bare member reference is accepted, while the same member with any
            ' argument is rejected.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(5) 'return constant
            accessor.result = result
            ' The justification members return 1, 2 and 3 for psLeft, psCenter and psRight, and 4
            ' to 7 for the justified forms, so this member takes 5.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
