' Defines psWipeLeft as a static integer constant on a PsTransitionType value. With no arguments
' it resolves to IntegerType.Result(16). PsTransitionTypeResolver produces the
' PhotoshopPsTransitionTypeType id, which this resolver takes as its subject, and that links the
' two. InitializeMetadata registers one StaticConstant action. The action's CanHandle admits bare
' access, and its Execute leaves the integer on the accessor with resolved set.
Imports cyrevan.script.common

''' <summary>
''' MEF exports this class under IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psWipeLeftResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' Keep these two ids in step with SubjectTypeIds and ResultTypeIds below.
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, cyrevan.script.common.IntegerType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Any argument list makes CanHandle return False.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' The value 16 sits between psWipeDown (15) and psWipeRight (17).
            Dim result As cyrevan.script.common.Result = cyrevan.script.common.IntegerType.Result(16)
            accessor.result = result
            accessor.resolved = True
            ' Returns the object just placed on the accessor.
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Uses StaticConstant, where PsTransitionTypeResolver itself uses None.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.StaticConstant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psWipeLeft"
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
            ' Built from photoshop.pstransitiontype, the parent Id, followed by pswipeleft.
            Return "photoshop.pstransitiontype.pswipeleft"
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
