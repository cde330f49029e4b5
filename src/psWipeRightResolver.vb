' Defines psWipeRight as a static integer constant on a PsTransitionType value. Bare access
' resolves to IntegerType.Result(17). Its subject, PhotoshopPsTransitionTypeType.Id, is what
' PsTransitionTypeResolver returns, so the constant is read from that element. InitializeMetadata
' adds the single StaticConstant action, which writes the integer into accessor.result, sets
' accessor.resolved and returns the stored object.
Imports cyrevan.script.common

''' <summary>
''' Exported for MEF composition as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psWipeRightResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' The subject and result ids given here equal the outer SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, cyrevan.script.common.IntegerType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Has0Params is the only condition, so no argument form is accepted.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' The value 17 comes after psWipeLeft (16) and before psWipeUp (18).
            Dim result As cyrevan.script.common.Result = cyrevan.script.common.IntegerType.Result(17)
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
            Return "psWipeRight"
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
            ' Built from the parent id photoshop.pstransitiontype plus the lowercased Name.
            Return "photoshop.pstransitiontype.pswiperight"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This is the key every constant resolver here returns, not a per-constant one.
            Return "constant"
        End Get
    End Property
End Class
