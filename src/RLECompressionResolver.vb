' Exposes the RLECompression flag of BMP and Targa save option objects as a Boolean value in a
' script chain. InitializeMetadata registers two actions, one per subject type, and each CanHandle
' accepts only a previous result of its own type. Both Execute methods read the member by late
' binding from the previous result's object and wrap it with BooleanType.Result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class RLECompressionResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        Dim a0 As New action_bmpsaveoptions_rlecompression(ResolverActionAttributes.None)
        _actions.Add(a0)

        Dim a1 As New action_targasaveoptions_rlecompression(ResolverActionAttributes.None)
        _actions.Add(a1)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "RLECompression"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The accepted subject type ids are joined into one string: the BMP id, a comma, then
            ' the Targa id.
            Return PhotoshopBMPSaveOptionsType.Id & "," & PhotoshopTargaSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.rlecompression"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return RLECompressionResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "rlecompression"
        End Get
    End Property

    Public Class action_bmpsaveoptions_rlecompression
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("bmpsaveoptions", attributes, PhotoshopBMPSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Matches by exact comparison of type id strings, so any other type id is rejected.
            If accessor.prev.result.TypeId = PhotoshopBMPSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, _
                                         context As ElementContext, accessor As ElementAccessor) As Object
            Dim score As Object = accessor.prev.result.Obj
            ' Execute only reads the flag; the value is passed to BooleanType.Result exactly as
            ' the COM object returns it, with no conversion here.
            Dim rlecompression As Object = score.RLECompression
            accessor.result = BooleanType.Result(rlecompression)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_targasaveoptions_rlecompression
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("targasaveoptions", attributes, PhotoshopTargaSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Same exact type-id test as the BMP action, made against the Targa save options type.
            If accessor.prev.result.TypeId = PhotoshopTargaSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, _
                                         context As ElementContext, accessor As ElementAccessor) As Object
            Dim score As Object = accessor.prev.result.Obj
            ' Identical to the BMP action's read; the two actions differ only in the subject type
            ' they accept.
            Dim rlecompression As Object = score.RLECompression
            accessor.result = BooleanType.Result(rlecompression)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
