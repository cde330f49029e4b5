' Resolves #photoshop.psjustification.psleftjustified to the fixed integer 4 when applied to a
' subject tagged PhotoshopPsJustificationType.Id, the tag set by PsJustificationResolver.
' InitializeMetadata adds one action flagged CONSTANT. That action's CanHandle admits only
' argument-free access. Its Execute ignores resolver, scope and context and always stores the same
' integer Result on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute makes this class discoverable as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psLeftJustifiedResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' Because this is the sole action, a call that supplies arguments finds no handler here.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLeftJustified"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This equals the tag that PsJustificationResolver.Execute writes into its Result.
            Return PhotoshopPsJustificationType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psjustification.psleftjustified"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the "constant" image key that all constant members share.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psLeftJustified|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjustification.psleftjustified							               |
    '| Resolves To	     | photoshop.psjustification.psleftjustified				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsJustificationType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop psjustification <b>psleftjustified</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids mirror SubjectTypeIds and ResultTypeIds above and must change with them.
            MyBase.New("noparam", attributes, PhotoshopPsJustificationType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Zero arguments is the only accepted form; one or more makes this return False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(4) 'return constant
            accessor.result = result
            ' The value 4 opens the justified group (psLeftJustified 4, psCenterJustified 5,
            ' psRightJustified 6, psFullyJustified 7), which follows psLeft, psCenter and psRight
            ' at 1 to 3.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
