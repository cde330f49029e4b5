' Exposes a psMediaBox resolver through an MEF export of IElementResolver. The resolver maps a
' PhotoshopPsCropToTypeType value to an integer. Its one action accepts only zero parameters and
' always returns 1, ignoring its arguments. The other box members with the same subject take 0, 2,
' 3, 4 and 5, so 1 belongs to this resolver alone.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psMediaBoxResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is the PsCropToType type and the result is integer, matching the
            ' properties below.
            MyBase.New("noparam", attributes, PhotoshopPsCropToTypeType.Id, IntegerType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any parameter makes this return False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The fixed 1 is returned for photoshop.pscroptotype.psmediabox whatever the subject
            ' holds.
            Dim r As Result = IntegerType.Result(1)
            accessor.result = r
            ' The accessor is flagged resolved after its result is set, and that result is
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Marked Constant, as with the other box members.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psMediaBox"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsCropToTypeType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
            ' The id extends the PsCropToType resolver's id.
            Return "photoshop.pscroptotype.psmediabox"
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
