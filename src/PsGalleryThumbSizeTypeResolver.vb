' Exposes a zero-argument member on subjects of type PhotoshopType.Id whose value is typed
' PhotoshopPsGalleryThumbSizeTypeType.Id. The MEF Export attribute lets a composition container
' discover the class as an IElementResolver. The value carries only a type id and no data. The
' psSmall, psMedium, psLarge and psCustomThumbnail resolvers all take that type id as their
' subject, so a script passes through this member to reach those integer constants.
' InitializeMetadata registers the one nested action: its CanHandle gates on the argument count
' and its Execute builds the result.
Imports System
Imports cyrevan.script.common

''' <summary>
''' Represents the Photoshop psgallerythumbsizetype collection resolver element.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class PsGalleryThumbSizeTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Resolver initialization.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' NONE is passed here, while every constant resolver that takes this collection's type as
        ' its subject passes CONSTANT.
        Dim noparam = New action_noparam(ResolverActionAttributes.NONE)
        _actions.Add(noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsGalleryThumbSizeType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsGalleryThumbSizeTypeType.Id
        End Get
    End Property


    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psgallerythumbsizetype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psgallerythumbsizetype"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The last two arguments must stay equal to SubjectTypeIds and ResultTypeIds above, or
            ' the action would declare a different subject and result from the ones the resolver
            ' advertises.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsGalleryThumbSizeTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.Has0Params() Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object

            Dim Result = New cyrevan.script.common.Result
            Result.TypeId = PhotoshopPsGalleryThumbSizeTypeType.Id

            accessor.result = Result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
End Class
