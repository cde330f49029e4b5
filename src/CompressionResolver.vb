' Resolves Compression on a PICT save-options subject. Its result type is a dedicated compression
' type, not a primitive or general object. InitializeMetadata registers one action, and CanHandle
' restricts that action to a prev result carrying the PICT save-options type id. Execute reads
' Compression through late binding and wraps it with PhotoshopPsPICTCompressionType.Result. It
' then records the value on the accessor as resolved.
Imports cyrevan.script.common

''' <summary>
''' <see href="http://www.adobe.com/devnet/photoshop/scripting.html#reference">Scripting Reference</see>
''' </summary>
<Global.System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class CompressionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'PICTFileSaveOptions -- settings for saving files in PICT format
        Dim pictfilesaveoptionsAction As New action_pictfilesaveoptions_compression(ResolverActionAttributes.None)
        _actions.Add(pictfilesaveoptionsAction)
        
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Compression"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPICTFileSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' This result id also appears as the constructor's last argument and supplies the
            ' Result call in Execute; all three must name the same type.
            Return PhotoshopPsPICTCompressionType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.compression"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "compression"
        End Get
    End Property

    Public Class action_pictfilesaveoptions_compression
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result type ids passed here match SubjectTypeIds and ResultTypeIds
            ' respectively.
            MyBase.New("pictfilesaveoptions", attributes, PhotoshopPICTFileSaveOptionsType.Id, PhotoshopPsPICTCompressionType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Resolver, scope and context are ignored here; only the prev result's type id is
            ' compared.
            If accessor.prev.result.TypeId = PhotoshopPICTFileSaveOptionsType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' A late-bound read: the Compression member is looked up at runtime, so a subject of
            ' another shape fails with a MissingMemberException.
            Dim result As Object = subject.Compression

            ' The compression type's own Result does the wrapping, so the stored value carries
            ' that type's id rather than a general object id.
            accessor.result = PhotoshopPsPICTCompressionType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
