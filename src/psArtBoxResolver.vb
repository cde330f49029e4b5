' Exposes a psArtBox resolver through an MEF export of IElementResolver. The resolver applies to a
' value typed PhotoshopPsCropToTypeType and yields an integer. Its single action takes no
' parameters and reads nothing from the subject, scope or context, so it always returns 5. Among
' the six resolvers shown with this subject, each returns a different integer from 0 to 5, and
' that value is what tells the members apart.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psArtBoxResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is the PsCropToType type, not the Photoshop type. The result type is
            ' integer.
            MyBase.New("noparam", attributes, PhotoshopPsCropToTypeType.Id, IntegerType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' An argument makes CanHandle return False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The fixed value means photoshop.pscroptotype.psartbox resolves to 5 on every call.
            Dim r As Result = IntegerType.Result(5)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The Constant flag matches the fixed value that Execute returns.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psArtBox"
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
            Return "photoshop.pscroptotype.psartbox"
        End Get
    End Property
    
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The same constant image key is used by every integer member resolver here.
            Return "constant"
        End Get
    End Property

End Class
