' Defines psTypePixels as a static integer constant on a PsTypeUnits value. Without arguments it
' resolves to IntegerType.Result(1). Its subject, PhotoshopPsTypeUnitsType.Id, is the result type
' of PsTypeUnitsResolver, so the constant is reached through that element. The single action is
' registered with StaticConstant in InitializeMetadata and stores its integer on the accessor
' along with the resolved flag.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psTypePixelsResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' The ids here must stay equal to the outer SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsTypeUnitsType.Id, cyrevan.script.common.IntegerType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' psTypePixels resolves, but psTypePixels(3) or any other argument list does not.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' The value 1 is shared with psTopLeftPixel and psWrapAround on other subjects, while
            ' psTypeMM and psTypePoints on this subject use 4 and 5.
            Dim result As cyrevan.script.common.Result = cyrevan.script.common.IntegerType.Result(1)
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
            Return "psTypePixels"
        End Get
    End Property 

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTypeUnitsType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstypeunits.pstypepixels"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' The instance TypeId and the shared Id return the same string.
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This is the common key used by every constant resolver here.
            Return "constant"
        End Get
    End Property
End Class
