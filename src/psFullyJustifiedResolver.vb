' Resolves #photoshop.psjustification.psfullyjustified to the fixed integer 7 on the
' PhotoshopPsJustificationType subject that PsJustificationResolver produces. InitializeMetadata
' registers a single action created with the CONSTANT attribute. That action accepts only access
' without arguments. Execute ignores everything but the accessor, on which it stores the integer
' Result and sets resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported to composition as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psFullyJustifiedResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' This is the only action, so an expression with arguments stays unresolved in this class.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psFullyJustified"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This matches the TypeId that PsJustificationResolver.Execute assigns.
            Return PhotoshopPsJustificationType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psjustification.psfullyjustified"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the shared "constant" image key instead of a member-specific one.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psFullyJustified|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjustification.psfullyjustified							               |
    '| Resolves To	     | photoshop.psjustification.psfullyjustified				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsJustificationType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop psjustification <b>psfullyjustified</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Keep these ids identical to SubjectTypeIds and ResultTypeIds declared above.
            MyBase.New("noparam", attributes, PhotoshopPsJustificationType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' An accessor holding any parameters makes this return False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(7) 'return constant
            accessor.result = result
            ' The value 7 is the highest of the justification values; the left, right and centre
            ' variants take 1 to 6.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
