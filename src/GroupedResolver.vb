' Reads the Grouped flag of an art layer and returns it as a boolean result. Exported through MEF
' as an IElementResolver, the resolver adds one action in InitializeMetadata. CanHandle accepts a
' previous result only when its type id is the art layer id. Execute then calls Grouped on that
' result's object, wraps the value with BooleanType.Result, marks the accessor resolved and
' returns the result.
#Region "Imports"

Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.photoshop.types

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class GroupedResolver
    Inherits AbstractPhotoshopResolver


#Region "Type Resolver Interface Implementations"

    Protected Overrides Sub InitializeMetadata()
        ' The single action is added with zero attributes and is the resolver's only way to
        ' produce a value.
        Dim action_artlayer_grouped As New action_artlayer_grouped(0)
        _actions.Add(action_artlayer_grouped)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Grouped"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.grouped"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so static and instance lookups agree.
            Return Id
        End Get
    End Property

#End Region

#Region "ImageKeys"

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "grouped"
        End Get
    End Property

#End Region

    Public Class action_artlayer_grouped
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Art layer is the subject id and boolean is the result id, mirroring the
            ' resolver-level type lists.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Layer types other than art layer fail this exact id comparison. This also reads
            ' accessor.prev unguarded.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subjectObject = accessor.prev.result.Obj
            Dim x As Object = subjectObject.Grouped()
            ' The flag from Grouped is passed unconverted to BooleanType.Result for wrapping.
            accessor.result = BooleanType.Result(x)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
