' Defines psHorizontal, a constant of the direction type that resolves to the integer 1, while
' psVertical under the same subject resolves to 2. The resolver registers one action in
' InitializeMetadata. That action handles only the argument-free reference and writes the integer
' Result to the accessor before returning it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' Exported through MEF under IElementResolver, so the container discovers it along with the other
''' resolvers.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psHorizontalResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psHorizontal"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsDirectionType.Id
        End Get
    End Property
    ''' <summary>
    ''' photoshop.psdirection, which is PsDirectionResolver's Id, plus this constant's lowercase
    ''' name.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psdirection.pshorizontal"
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
            ' Ids are passed subject first, then result: the direction type, then integer.
            MyBase.New("noparam", attributes, PhotoshopPsDirectionType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Always 1; scope, context and resolver are never read.
            Dim resultValue = IntegerType.Result(1)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
