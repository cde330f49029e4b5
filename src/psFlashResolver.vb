' Resolves psFlash, a reference with no parameters on a PhotoshopPsWhiteBalanceTypeType subject,
' to the fixed integer 7. MEF exports the class as an IElementResolver, and its single nested
' action holds the zero-parameter rule and the constant.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

#Region "actions"

''' <summary>
'''  Represents the photoshop psFlash value.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psFlashResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pswhitebalancetype.psflash"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psFlash"
        End Get
    End Property
    ''' <summary>
    ''' Declares an integer result on a white-balance subject.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsWhiteBalanceTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' Registers exactly one action, marked Constant because its value does not vary.
        Dim a As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsWhiteBalanceTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' With no parameters this check passes and Execute gives 7; one or more parameters
            ' make it fail.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' A new result is built on each call. It is assigned to accessor.result, resolved is
            ' set, and that object is returned; the parameter count is not rechecked here.
            Dim res As Result = IntegerType.Result(7)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The image key is shared with every value resolver shown.
            Return "constant"
        End Get
    End Property
End Class
#End Region

#Region "values"

#End Region
