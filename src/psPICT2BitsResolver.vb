' Returns the integer 2 for psPICT2Bits under PhotoshopPsPICTBitsPerPixelsType, and is
' discoverable as an IElementResolver through a MEF export. InitializeMetadata registers one
' Constant action, which handles an access only when it has no parameters. It is the smallest of
' the bits-per-pixel constants, below psPICT16Bits at 16 and psPICT32Bits at 32. psRGB16 and
' psSmallPhotoCD also yield 2, but they hang off other subject types.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psPICT2BitsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The Constant flag matches ImageKeys "constant".
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPICT2Bits"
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
            ' The PICT bits subject id with ".pspict2bits" appended.
            Return "photoshop.pspictbitsperpixels.pspict2bits"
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
            ' Keep these ids consistent with SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsPICTBitsPerPixelsType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' Returns False as soon as any argument is present.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The constant 2 is unaffected by resolver, scope or context.
            accessor.result = IntegerType.Result(2)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
