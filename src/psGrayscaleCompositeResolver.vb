' Exposes a psGrayscaleComposite resolver through an MEF export of IElementResolver. The resolver
' applies to a PhotoshopPsDCSTypeType value and produces an integer. Its single action takes no
' parameters and returns 2 without inspecting the subject, scope or context. Its siblings under
' the same subject return 3 (psColorComposite) and 1 (psNoComposite), so each of the three values
' appears once.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psGrayscaleCompositeResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is the PsDCSType type and the result is integer, which mirrors
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsDCSTypeType.Id, IntegerType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a parameterless call matches.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The fixed integer 2 is produced regardless of input.
            Dim r As Result = IntegerType.Result(2)
            accessor.result = r
            ' The accessor holds the result and is flagged resolved, and the same object is
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Registered as Constant because the value is fixed.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psGrayscaleComposite"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDCSTypeType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
            ' The id is prefixed by photoshop.psdcstype, the id of the type-producing resolver.
            Return "photoshop.psdcstype.psgrayscalecomposite"
        End Get
    End Property
    
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class
