' Exposes PsTransitionType as a parameterless element on the PhotoshopType subject. Its value is a
' Result that carries only the PhotoshopPsTransitionTypeType id. That id is the subject type of
' the psWipeDown, psWipeLeft, psWipeRight and psWipeUp resolvers, so those constants are reached
' through this element. InitializeMetadata registers the single action, and that action's
' CanHandle and Execute both work on the accessor passed in.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute lets a composition container discover this class under the
''' IElementResolver contract.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PsTransitionTypeResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        ''' <summary>
        ''' Passes the same subject and result ids that SubjectTypeIds and ResultTypeIds report
        ''' below, so the action and its resolver agree.
        ''' </summary>
        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsTransitionTypeType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Any argument list is refused, so only bare use of the name matches.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim result As New cyrevan.script.common.Result()
            ' Only TypeId is set, which makes the result a typed marker rather than a value.
            result.TypeId = PhotoshopPsTransitionTypeType.Id
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Registered with None, whereas the constants under this type use StaticConstant.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsTransitionType"
        End Get
    End Property 

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id As String
        Get
            ' The wipe constant ids, such as photoshop.pstransitiontype.pswipedown, extend this
            ' string.
            Return "photoshop.pstransitiontype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pstransitiontype"
        End Get
    End Property
End Class
