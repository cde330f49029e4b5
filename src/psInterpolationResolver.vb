' Exposes a psInterpolation resolver through an MEF export of IElementResolver. The resolver
' applies to a PhotoshopPsCreateFieldsType value and yields an integer. Its single action matches
' only parameterless calls and always returns 2, reading nothing from its inputs. psDuplication,
' the other member with this subject, returns 1, so the two stay distinct.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psInterpolationResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is the PsCreateFields marker type and the result is integer. Keep this
            ' pair equal to SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsCreateFieldsType.Id, IntegerType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' A call with any parameter does not match.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The constant 2 does not depend on the subject, scope or context.
            Dim r As Result = IntegerType.Result(2)
            accessor.result = r
            ' The object placed on the accessor is the one returned, after resolved is set.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Registered with the Constant flag.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psInterpolation"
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
            ' The id nests under photoshop.pscreatefields.
            Return "photoshop.pscreatefields.psinterpolation"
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
