' Supplies the integer 4 for psPDFX32003, whose subject type is PhotoshopPsPDFStandardTypeType
' rather than one of the Photo CD types, and is exported via MEF as an IElementResolver.
' InitializeMetadata adds one Constant action. That action handles only parameterless accesses and
' returns the literal through the accessor. Its value matches psLab16 and psLargePhotoCD
' numerically, but each is bound to a different subject type id.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psPDFX32003Resolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Flagged Constant, in line with ImageKeys "constant".
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPDFX32003"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPDFStandardTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The Id is "photoshop.pspdfstandardtype", the PDF standard subject id, with
            ' ".pspdfx32003" appended.
            Return "photoshop.pspdfstandardtype.pspdfx32003"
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
            ' The subject is PhotoshopPsPDFStandardTypeType.Id, the same id SubjectTypeIds
            ' returns.
            MyBase.New("noparam", attributes, PhotoshopPsPDFStandardTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' An access with any argument is not handled.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The literal 4 is returned on every call.
            accessor.result = IntegerType.Result(4)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
