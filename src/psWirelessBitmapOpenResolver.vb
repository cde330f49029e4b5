' Exports psWirelessBitmapOpen, a resolver whose subject type is
' PhotoshopPsOpenDocumentTypeType.Id and whose only action returns the integer 31.
' InitializeMetadata adds that action with the Constant attribute. The action accepts only
' parameterless access and leaves the IntegerType result on the accessor as well as returning it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psWirelessBitmapOpenResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psWirelessBitmapOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is PhotoshopPsOpenDocumentTypeType.Id, and the Id below carries its
            ' "psopendocumenttype" segment.
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype.pswirelessbitmapopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim __actionnoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(__actionnoparam)
    End Sub


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The order is subject id, then result id, the same pair the properties report.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Anything but zero parameters gets False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The literal 31 is built into a new result on every call.
            Dim result As Result = IntegerType.Result(31)
            accessor.result = result
            ' resolved becomes True only after result is assigned, and the same object is then
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
