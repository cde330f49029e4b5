' Exposes a psDuplication resolver through an MEF export of IElementResolver. The resolver takes a
' PhotoshopPsCreateFieldsType value and returns an integer. Its one action requires zero
' parameters and always yields 1, reading nothing from its arguments. The only other member shown
' for this subject, psInterpolation, returns 2, so the two members differ by value.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psDuplicationResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is the PsCreateFields marker type and the result is integer. This pair
            ' repeats the properties below.
            MyBase.New("noparam", attributes, PhotoshopPsCreateFieldsType.Id, IntegerType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any argument makes CanHandle return False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' photoshop.pscreatefields.psduplication resolves to 1 every time.
            Dim r As Result = IntegerType.Result(1)
            accessor.result = r
            ' The result is assigned before resolved is set, and the accessor's copy is returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The Constant flag marks the unchanging result.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psDuplication"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsCreateFieldsType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
            ' This id extends photoshop.pscreatefields, the id of the resolver that produces the
            ' subject type.
            Return "photoshop.pscreatefields.psduplication"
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
