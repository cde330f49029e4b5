' Exposes a psBoundingBox resolver through an MEF export of IElementResolver. The resolver maps a
' PhotoshopPsCropToTypeType value to an integer. Its single parameterless action always yields 0
' without inspecting any of its arguments. Among the box members sharing this subject, 0 is the
' lowest value, and the others take 1 through 5.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psBoundingBoxResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is the PsCropToType marker type and the result is integer. These must
            ' stay in step with the properties below.
            MyBase.New("noparam", attributes, PhotoshopPsCropToTypeType.Id, IntegerType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Parameters make this action inapplicable.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Zero is a real result here, not a missing one. The accessor is still flagged
            ' resolved with it.
            Dim r As Result = IntegerType.Result(0)
            accessor.result = r
            ' The object returned is the same one stored on the accessor.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The Constant flag reflects the unchanging value 0.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBoundingBox"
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
            ' The id extends photoshop.pscroptotype with this member's lowercase name.
            Return "photoshop.pscroptotype.psboundingbox"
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
