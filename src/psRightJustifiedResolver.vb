' Resolves #photoshop.psjustification.psrightjustified to the fixed integer 6 when applied to a
' subject tagged PhotoshopPsJustificationType.Id, which PsJustificationResolver assigns.
' InitializeMetadata adds a single action created with the CONSTANT attribute. That action accepts
' only argument-free access. Execute ignores everything but the accessor, on which it stores the
' integer Result and sets resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported to composition as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psRightJustifiedResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' This is the only action, so an expression with arguments has no handler in this class.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psRightJustified"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This matches the tag that PsJustificationResolver.Execute assigns to its result.
            Return PhotoshopPsJustificationType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psjustification.psrightjustified"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the shared "constant" image key rather than a per-member key.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psRightJustified|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjustification.psrightjustified							               |
    '| Resolves To	     | photoshop.psjustification.psrightjustified				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsJustificationType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop psjustification <b>psrightjustified</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids repeat SubjectTypeIds and ResultTypeIds above; keep them in step.
            MyBase.New("noparam", attributes, PhotoshopPsJustificationType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' An accessor with one or more arguments makes this return False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(6) 'return constant
            accessor.result = result
            ' The value 6 falls between psCenterJustified (5) and psFullyJustified (7) in the
            ' justified group.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
