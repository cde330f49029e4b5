' Defines psBottomRightPixel as a static integer constant read from a PsTrimType value. With no
' arguments it resolves to IntegerType.Result(9). Its subject id, PhotoshopPsTrimTypeType.Id, is
' the result type of PsTrimTypeResolver, and that is how the constant is reached.
' InitializeMetadata registers the one action with StaticConstant, and that action's Execute
' stores the integer on the accessor and marks it resolved.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psBottomRightPixelResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' The subject is the trim type, not PhotoshopType, so this constant applies to
            ' PsTrimType values rather than directly to the PhotoshopType subject.
            MyBase.New("noparam", attributes, PhotoshopPsTrimTypeType.Id, cyrevan.script.common.IntegerType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Only parameterless access matches, so psBottomRightPixel(0) has no handler here.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            ' The fixed 9 differs from psTopLeftPixel (1) and psTransparentPixels (0), the other
            ' constants on the same subject.
            Dim result As cyrevan.script.common.Result = cyrevan.script.common.IntegerType.Result(9)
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
            Return "psBottomRightPixel"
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
            Return "photoshop.pstrimtype.psbottomrightpixel"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This key is shared by all the constant resolvers, unlike the type resolvers, which
            ' each have their own.
            Return "constant"
        End Get
    End Property
End Class
