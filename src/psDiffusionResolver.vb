' Defines psDiffusion as a constant under the dither type, resolving to the integer 2 when
' referenced without arguments. Its sibling constants under the same subject are psNoDither 1,
' psPattern 3 and psNoise 4, so the four values are distinct. One action, added in
' InitializeMetadata, does all the work.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psDiffusionResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDiffusion"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' The dither type Id here is the TypeId that PsDitherTypeResolver's Result carries.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsDitherTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psdithertype.psdiffusion"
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
        Dim action_noparam As New action_noparam(128)
        Me._actions.Add(action_noparam)
    End Sub
    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDitherTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Only the argument-free form is accepted; with arguments CanHandle returns False, and
        ''' InitializeMetadata registers no other action to try.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The value is fixed; changing it alters what every script reading psDiffusion
            ' receives.
            Dim resultValue = IntegerType.Result(2)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
