' Resolves the argument-free expression #photoshop.psjustification to an otherwise empty Result
' tagged with PhotoshopPsJustificationType.Id. Seven member resolvers, from psLeft to
' psFullyJustified, take that tag as their subject type. InitializeMetadata registers one nested
' action. That action's CanHandle accepts only calls without arguments, and its Execute writes a
' fresh Result into the accessor and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported to composition as an IElementResolver so the host can find it automatically.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsJustificationResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'MEMBER PROPERTIES
        Dim action_noparam = New action_noparam(ResolverActionAttributes.NONE)
        ' This single action is the only way this resolver can succeed, so any expression with
        ' arguments stays unresolved here.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsJustification"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsJustificationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            ' TypeId returns this same string, and each justification member's Id extends it, for
            ' example photoshop.psjustification.pscenter.
            Return "photoshop.psjustification"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psjustification"
        End Get
    End Property

    '|PsJustification|---------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjustification				  	           									   |
    '| Resolves To	     | photoshop.psjustification					           									   |
    '| Result Types	     | PhotoshopPsJustificationType																   |
    '| Subject Types	 | PhotoshopType			   								       		   |
    '| Parameter Types	 |																			               |
    '| Description	     | Returns the object representing a <b>PhotoShop psjustification</b> instance.  |
    '|--------------------------------------------------------------------------------------------------------------------|
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The last two arguments must stay equal to SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsJustificationType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' For example, #photoshop.psjustification with no arguments is handled, while the same
            ' name with one argument is not.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim result = New Result()
            ' Only the type tag is set, so whatever consumes this Result can tell it apart only by
            ' TypeId.
            result.TypeId = PhotoshopPsJustificationType.Id
            accessor.result = result
            ' The caller reads the outcome from the accessor, and the returned object is the same
            ' Result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
