' Defines psWipeUp as a static integer constant on a PsTransitionType value. Without arguments it
' resolves to IntegerType.Result(18). The resolver's subject, PhotoshopPsTransitionTypeType.Id, is
' the result type of PsTransitionTypeResolver, so psWipeUp is reached through that element.
' InitializeMetadata registers one StaticConstant action, whose Execute puts the integer on the
' accessor and flags it resolved before returning it.
Imports cyrevan.script.common

''' <summary>
''' MEF exports this class under the IElementResolver contract.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psWipeUpResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' The ids mirror SubjectTypeIds and ResultTypeIds, so change them together.
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, cyrevan.script.common.IntegerType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only bare psWipeUp matches, and psWipeUp(0) is refused.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' The value 18 closes the wipe run that starts at 15 for psWipeDown.
            Dim result As cyrevan.script.common.Result = cyrevan.script.common.IntegerType.Result(18)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Uses StaticConstant, unlike the None of PsTransitionTypeResolver.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.StaticConstant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psWipeUp"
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
            ' Built from PsTransitionTypeResolver.Id, a dot, and pswipeup.
            Return "photoshop.pstransitiontype.pswipeup"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This key is shared with every constant resolver here.
            Return "constant"
        End Get
    End Property
End Class
