' Resolves psPICT16Bits on PhotoshopPsPICTBitsPerPixelsType to the integer 16, and is exported
' through MEF as an IElementResolver. One Constant action is registered, and it accepts only
' parameterless accesses before storing and returning the fixed result. The other bits-per-pixel
' constants are psPICT2Bits at 2 and psPICT32Bits at 32, so this value falls between them. The
' subject id differs from the Photo CD types, keeping these values in a separate group.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psPICT16BitsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Constant, as for every fixed-integer resolver.
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPICT16Bits"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPICTBitsPerPixelsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Built from "photoshop.pspictbitsperpixels" and the lowercased Name.
            Return "photoshop.pspictbitsperpixels.pspict16bits"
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

#Region "action_noparam"
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids mirror SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsPICTBitsPerPixelsType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' Accesses with parameters are declined.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 16 is fixed and reads nothing from scope or context.
            accessor.result = IntegerType.Result(16)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
