' Resolves #photoshop.psjustification.psleft to the fixed integer 1 on the
' PhotoshopPsJustificationType subject produced by PsJustificationResolver. InitializeMetadata
' registers a single action flagged CONSTANT. That action accepts only argument-free access, and
' its Execute ignores every input except the accessor. Each call therefore stores the same integer
' Result on the accessor and marks it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported as an IElementResolver so composition loads it.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psLeftResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' This is the only action, so expressions that carry arguments are not resolved by this
        ' class.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLeft"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This equals the TypeId that PsJustificationResolver.Execute sets.
            Return PhotoshopPsJustificationType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psjustification.psleft"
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
    '|psLeft|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjustification.psleft							               |
    '| Resolves To	     | photoshop.psjustification.psleft				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsJustificationType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop psjustification <b>psleft</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids duplicate the SubjectTypeIds and ResultTypeIds values and must stay
            ' identical to them.
            MyBase.New("noparam", attributes, PhotoshopPsJustificationType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' For example, a bare #photoshop.psjustification.psleft is accepted, while the same
            ' member with an argument is rejected.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(1) 'return constant
            accessor.result = result
            ' The value 1 is the lowest justification value; psCenter and psRight follow with 2
            ' and 3.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
