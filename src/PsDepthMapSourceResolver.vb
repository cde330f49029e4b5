' Exposes a PsDepthMapSource resolver through an MEF export of IElementResolver. The resolver
' takes a Photoshop-typed value and produces a value typed PhotoshopPsDepthMapSourceType. Its
' single action requires zero parameters and returns a Result that holds only that type id. The
' one member shown for this type is psImageHighlight, which returns a fixed integer. Resolution
' therefore passes through this typed marker before reaching the constant.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PsDepthMapSourceResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids repeat SubjectTypeIds and ResultTypeIds, and both places
            ' must agree.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsDepthMapSourceType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Calls that pass parameters do not match this action.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim r As New Result()
            ' The Result has a type but no data. Its type decides which member resolvers can take
            ' it as a subject.
            r.TypeId = PhotoshopPsDepthMapSourceType.Id
            accessor.result = r
            ' The same object is kept on the accessor and returned to the caller.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        ' Registered without the Constant flag, because this result is a type marker rather than a
        ' fixed value.
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsDepthMapSource"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsDepthMapSourceType.Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
            ' psImageHighlight's id is built on this prefix:
            ' photoshop.psdepthmapsource.psimagehighlight.
            Return "photoshop.psdepthmapsource"
        End Get
    End Property
    
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psdepthmapsource"
        End Get
    End Property

End Class
