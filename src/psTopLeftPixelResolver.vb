' Defines psTopLeftPixel as a static integer constant on a PsTrimType value. Accessed without
' arguments, it resolves to IntegerType.Result(1). The subject id PhotoshopPsTrimTypeType.Id
' matches what PsTrimTypeResolver returns, which links the two. InitializeMetadata registers the
' one action as StaticConstant. The action's CanHandle and Execute both work through the accessor
' they receive, and Execute leaves a result there and sets resolved.
Imports cyrevan.script.common

''' <summary>
''' MEF exports the class as an IElementResolver part.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psTopLeftPixelResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsTrimTypeType.Id, cyrevan.script.common.IntegerType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' A call such as psTopLeftPixel(2) is refused; only the bare name resolves.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' psTypePixels and psWrapAround also return 1, but on other subjects, so the value
            ' alone does not identify the constant.
            Dim result As cyrevan.script.common.Result = cyrevan.script.common.IntegerType.Result(1)
            accessor.result = result
            accessor.resolved = True
            ' The returned object is the one just stored on the accessor.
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
            Return "psTopLeftPixel"
        End Get
    End Property 

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTrimTypeType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstrimtype.pstopleftpixel"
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
