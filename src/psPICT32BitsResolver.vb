' Provides the integer 32 for psPICT32Bits on PhotoshopPsPICTBitsPerPixelsType, and is exported
' via MEF as an IElementResolver. A single Constant action is added, and it resolves only
' parameterless accesses, recording the value on the accessor. It is the largest of the
' bits-per-pixel values, above psPICT16Bits at 16 and psPICT2Bits at 2, and the largest integer
' any resolver here returns. No other resolver in the family shares 32.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psPICT32BitsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Constant, consistent with the image key below.
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPICT32Bits"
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
            ' Equals "photoshop.pspictbitsperpixels" followed by ".pspict32bits".
            Return "photoshop.pspictbitsperpixels.pspict32bits"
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
            ' The base constructor receives the same subject and result types that the properties
            ' declare.
            MyBase.New("noparam", attributes, PhotoshopPsPICTBitsPerPixelsType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' Any parameter causes a False result.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Always 32, independent of every argument.
            accessor.result = IntegerType.Result(32)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
