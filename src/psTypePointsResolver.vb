' Defines psTypePoints as a static integer constant on a PsTypeUnits value. Accessed with no
' arguments, it resolves to IntegerType.Result(5). It is reached through PsTypeUnitsResolver,
' whose result id PhotoshopPsTypeUnitsType.Id is the subject here. InitializeMetadata registers
' one StaticConstant action, and that action keeps its outcome on the accessor: the integer in
' result and True in resolved.
Imports cyrevan.script.common

''' <summary>
''' MEF exports this class under the IElementResolver contract.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psTypePointsResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsTypeUnitsType.Id, cyrevan.script.common.IntegerType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only bare psTypePoints resolves here.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' The value 5 sits next to 4 for psTypeMM and 1 for psTypePixels.
            Dim result As cyrevan.script.common.Result = cyrevan.script.common.IntegerType.Result(5)
            accessor.result = result
            accessor.resolved = True
            ' The stored object is returned as is.
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' StaticConstant marks this action, unlike the None passed by the type resolvers.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.StaticConstant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psTypePoints"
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
            ' Built from PsTypeUnitsResolver.Id, a dot, then the lowercased Name, giving
            ' photoshop.pstypeunits plus pstypepoints.
            Return "photoshop.pstypeunits.pstypepoints"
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
