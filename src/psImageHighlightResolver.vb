' Exposes a psImageHighlight resolver through an MEF export of IElementResolver. The resolver
' takes a PhotoshopPsDepthMapSourceType value and returns an integer. Its only action accepts zero
' parameters and always gives 4, ignoring every argument. It is the single member shown for that
' subject, so the PsDepthMapSource step resolves only to this constant here.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psImageHighlightResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is the PsDepthMapSource type, not Photoshop, and the result is integer.
            ' Both must match the properties below.
            MyBase.New("noparam", attributes, PhotoshopPsDepthMapSourceType.Id, IntegerType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Parameters cause the action to decline.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The integer 4 is returned for photoshop.psdepthmapsource.psimagehighlight on every
            ' call.
            Dim r As Result = IntegerType.Result(4)
            accessor.result = r
            ' The result is stored before the resolved flag is set, and the accessor's result is
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The Constant flag fits the unchanging output.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psImageHighlight"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDepthMapSourceType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
            ' The id extends photoshop.psdepthmapsource with this member's lowercase name.
            Return "photoshop.psdepthmapsource.psimagehighlight"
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
