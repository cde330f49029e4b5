' Resolves the name psCustomThumbnail to the fixed integer 4 when the subject has type
' PhotoshopPsGalleryThumbSizeTypeType.Id, the type PsGalleryThumbSizeTypeResolver produces, so a
' script reaches this constant through that member. The Export attribute lets MEF compose the
' class as an IElementResolver. InitializeMetadata registers one CONSTANT-flagged action; its
' CanHandle accepts only zero-argument uses and its Execute stores the integer result on the
' accessor and marks it resolved.
Imports System
Imports cyrevan.script.common

''' <summary>
''' Represents the Photoshop psCustomThumbnail object resolver element.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psCustomThumbnailResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Resolver initialization.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        _actions.Add(noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psCustomThumbnail"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsGalleryThumbSizeTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The id extends PsGalleryThumbSizeTypeResolver.Id,
            ' "photoshop.psgallerythumbsizetype", with the lowercased member name, which is how
            ' each constant under that collection is keyed.
            Return "photoshop.psgallerythumbsizetype.pscustomthumbnail"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGalleryThumbSizeTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.Has0Params() Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object

            ' No input is read, so the result is 4 on every call; the sibling constants on the
            ' same subject return 1 for psSmall, 2 for psMedium and 3 for psLarge.
            Dim Result = cyrevan.script.common.IntegerType.Result(4)
            accessor.result = Result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
End Class
