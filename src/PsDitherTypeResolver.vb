' Makes PsDitherType resolvable on a Photoshop subject and produces a Result typed as the dither
' type. One action, registered in InitializeMetadata, answers only references without arguments.
' Four constants take this type as subject: psNoDither 1, psDiffusion 2, psPattern 3 and psNoise
' 4.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class PsDitherTypeResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsDitherType"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsDitherTypeType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psdithertype"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' Type resolvers use their own lowercase name as image key, while every constant resolver in
    ''' this set shares the key constant.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psdithertype"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(0)
        Me._actions.Add(action_noparam)
    End Sub
    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' Argument order is action name, attributes, subject type Id, result type Id; the last two
        ''' must match the resolver's SubjectTypeIds and ResultTypeIds.
        ''' </summary>
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsDitherTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' No value is stored; the Result exists only to carry the dither type Id.
            Dim resultValue = New Result()
            resultValue.TypeId = PhotoshopPsDitherTypeType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
