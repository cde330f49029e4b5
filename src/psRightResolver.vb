' Resolves #photoshop.psjustification.psright to the fixed integer 3 on the
' PhotoshopPsJustificationType subject that PsJustificationResolver produces. InitializeMetadata
' registers one action flagged CONSTANT. That action's CanHandle admits only argument-free access.
' Its Execute ignores resolver, scope and context, so every call stores the same integer Result on
' the accessor and marks it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute makes this class discoverable as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psRightResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' This sole action means that a call supplying arguments is not resolved here.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psRight"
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
            Return "photoshop.psjustification.psright"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the "constant" image key common to the constant members.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psRight|-------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjustification.psright							               |
    '| Resolves To	     | photoshop.psjustification.psright				                        	       |
    '| Result Types	     | Integer												                       |
    '| Subject Types	 | PhotoshopPsJustificationType																   |
    '| Parameter Types	 |																			   |
    '| Description	     | Returns the object representing a PhotoShop psjustification <b>psright</b> value.   |
    '|------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids must stay identical to SubjectTypeIds and ResultTypeIds declared above.
            MyBase.New("noparam", attributes, PhotoshopPsJustificationType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' For example, the bare member is accepted, while the member with one argument is
            ' rejected.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(3) 'return constant
            accessor.result = result
            ' The value 3 follows psLeft (1) and psCenter (2). psBeforeRunning also returns 3, but
            ' under a different subject type.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
