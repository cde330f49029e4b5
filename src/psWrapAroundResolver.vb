' Defines psWrapAround as a static integer constant on a PsUndefinedAreas value. Bare access
' resolves to IntegerType.Result(1). It is reached through PsUndefinedAreasResolver, whose result
' id PhotoshopPsUndefinedAreasType.Id is this resolver's subject. InitializeMetadata registers the
' single StaticConstant action, which writes the integer and the resolved flag onto the accessor
' and returns the stored result.
Imports cyrevan.script.common

''' <summary>
''' Picked up by MEF through the IElementResolver export.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psWrapAroundResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' Takes the undefined-areas type in and gives an integer out, as SubjectTypeIds and
            ' ResultTypeIds also report.
            MyBase.New("noparam", attributes, PhotoshopPsUndefinedAreasType.Id, cyrevan.script.common.IntegerType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Any argument list, as in psWrapAround(1), makes this return False.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' The value 1 here and 2 for psRepeatEdgePixels separate the two constants on this
            ' subject, and the same 1 also appears for psTopLeftPixel and psTypePixels on other
            ' subjects.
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
            Return "psWrapAround"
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
            ' Built from PsUndefinedAreasResolver.Id followed by the lowercased Name.
            Return "photoshop.psundefinedareas.pswraparound"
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
