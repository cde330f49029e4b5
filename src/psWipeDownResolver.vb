' Defines psWipeDown as a static integer constant on a PsTransitionType value. Without arguments
' it resolves to IntegerType.Result(15). The subject id, PhotoshopPsTransitionTypeType.Id, is the
' result type of PsTransitionTypeResolver, so the constant is reached through that element.
' InitializeMetadata registers the one action with StaticConstant, and its Execute records the
' integer and the resolved flag on the accessor.
Imports cyrevan.script.common

''' <summary>
''' Discovered through MEF as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psWipeDownResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' Takes the transition type in and gives an integer out, matching SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, cyrevan.script.common.IntegerType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' psWipeDown(1) and other argument lists find no handler in this action.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' The value 15 opens the run 15, 16, 17, 18 used by psWipeDown, psWipeLeft,
            ' psWipeRight and psWipeUp.
            Dim result As cyrevan.script.common.Result = cyrevan.script.common.IntegerType.Result(15)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.StaticConstant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psWipeDown"
        End Get
    End Property 

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id As String
        Get
            ' Built from PsTransitionTypeResolver.Id with the lowercased Name appended.
            Return "photoshop.pstransitiontype.pswipedown"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the same constant key as the other wipe resolvers.
            Return "constant"
        End Get
    End Property
End Class
