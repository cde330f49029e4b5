' Defines psRepeatEdgePixels as a static integer constant on a PsUndefinedAreas value. With no
' arguments it resolves to IntegerType.Result(2). Its subject, PhotoshopPsUndefinedAreasType.Id,
' is what PsUndefinedAreasResolver produces, so the constant is reached through that element. The
' one action is registered with StaticConstant in InitializeMetadata, and its Execute writes the
' integer onto the accessor and flags it resolved.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psRepeatEdgePixelsResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' The subject and result ids equal SubjectTypeIds and ResultTypeIds of the outer
            ' class, and changing one without the other would split them.
            MyBase.New("noparam", attributes, PhotoshopPsUndefinedAreasType.Id, cyrevan.script.common.IntegerType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Any argument list makes CanHandle return False.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' The value 2 here and 1 for psWrapAround keep the two undefined-area constants apart.
            Dim result As cyrevan.script.common.Result = cyrevan.script.common.IntegerType.Result(2)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' StaticConstant sets this apart from the type resolvers, which pass None.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.StaticConstant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psRepeatEdgePixels"
        End Get
    End Property 

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsUndefinedAreasType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id As String
        Get
            ' Built from PsUndefinedAreasResolver.Id, a dot and the lowercased Name.
            Return "photoshop.psundefinedareas.psrepeatedgepixels"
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
