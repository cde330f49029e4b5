' Gives a Photoshop subject a PsLayerCompressionType member that resolves to a Result typed as
' PhotoshopPsLayerCompressionTypeType.Id. That type id is the subject type of the
' psRLELayerCompression constant, so this resolver is the step from a Photoshop value to that
' integer constant. It registers one nested action, which handles only parameterless access.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class PsLayerCompressionTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' No attribute flags are passed (0), while the constant resolvers below it pass Constant.
        Dim a As New action_noparam(0)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsLayerCompressionType"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsLayerCompressionTypeType.Id
        End Get
    End Property


    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' This is the prefix of "photoshop.pslayercompressiontype.psrlelayercompression", and TypeId
    ''' returns the same string.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayercompressiontype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "pslayercompressiontype"
        End Get
    End Property


    Public Class action_noparam

        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the Photoshop type and the result is the layer compression type, the
            ' same ids the resolver's properties report.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsLayerCompressionTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Access with parameters gets no result from this action.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Only TypeId is set on the new Result, and no value is stored. The accessor takes it,
            ' is flagged resolved, and returns it.
            Dim r As Result = New Result
            r.TypeId = PhotoshopPsLayerCompressionTypeType.Id
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


End Class
