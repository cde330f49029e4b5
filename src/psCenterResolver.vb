' Resolves #photoshop.psjustification.pscenter to the fixed integer 2 when applied to the
' PhotoshopPsJustificationType subject produced by PsJustificationResolver. InitializeMetadata
' registers a single action created with the CONSTANT attribute. That action's CanHandle admits
' only argument-free access. Its Execute ignores every input except the accessor, on which it
' stores the integer Result and sets resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute lets composition load this class as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psCenterResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' Because no other action exists, an expression that supplies arguments is not handled by
        ' this resolver.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCenter"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This matches the tag that PsJustificationResolver puts on its result.
            Return PhotoshopPsJustificationType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psjustification.pscenter"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the generic "constant" image key shared by the constant members.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psCenter|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjustification.pscenter							               |
    '| Resolves To	     | photoshop.psjustification.pscenter				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsJustificationType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop psjustification <b>pscenter</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids must stay equal to SubjectTypeIds and ResultTypeIds declared above.
            MyBase.New("noparam", attributes, PhotoshopPsJustificationType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any argument count other than zero makes this return False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(2) 'return constant
            accessor.result = result
            ' The value 2 sits between psLeft (1) and psRight (3). psDebuggerOnError and
            ' psSaturation also return 2, under other subject types.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
