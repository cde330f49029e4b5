' Registers a read-only RowCount resolver that reads the RowCount property from Photoshop contact
' sheet options or gallery thumbnail options objects. InitializeMetadata adds one parameterless
' action per subject type to the inherited _actions list. Each action accepts a call only when the
' previous step resolved to its own subject type. It then reads RowCount by late binding and wraps
' it as an IntegerType result, so the chain continues with a number instead of the options object.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition
Imports System.Runtime.InteropServices

<Export(GetType(IElementResolver))> _
Public Class RowCountResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "RowCount"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Two subject ids joined by a comma; one action per id is registered below, in the
            ' same order.
            Return PhotoshopContactSheetOptionsType.Id & "," & PhotoshopGalleryThumbnailOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Both actions wrap their value with IntegerType.Result, so a single IntegerType id is
            ' listed.
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.rowcount"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    '' resolver meta data
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "rowcount"
        End Get
    End Property


    Protected Overrides Sub InitializeMetadata()
        ''''''''''''''''''''''''''''''''
        '' add action action_contactsheetoptions_rowcount
        Dim actionContactsheetoptionsRowcount = New action_contactsheetoptions_rowcount(ResolverActionAttributes.None)

        ' No parameters are added, so these actions take no arguments and only read the property.
        _actions.Add(actionContactsheetoptionsRowcount)

        ''''''''''''''''''''''''''''''''
        '' add action action_gallerythumbnailoptions_rowcount
        Dim actionGallerythumbnailoptionsRowcount = New action_gallerythumbnailoptions_rowcount(ResolverActionAttributes.None)

        _actions.Add(actionGallerythumbnailoptionsRowcount)
    End Sub

    '' action definitions
    ''''''''''''''''''''''''''''''''
    '' get RowCount property, applied to PhotoshopContactSheetOptionsType
    Public Class action_contactsheetoptions_rowcount
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Declares IntegerType as the result, matching the IntegerType.Result wrapper used in
            ' Execute.
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, IntegerType.Id)
        End Sub

        '' need to override the can handle method
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Matches only the exact contact sheet options type id; a gallery thumbnail options
            ' subject falls to the other action.
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                Return True
            End If

            Return False
        End Function


        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim prevObj As Object = accessor.prev.result.Obj

            ' Late-bound read on the previous step's object; the value arrives untyped and is
            ' handed to IntegerType.Result.
            Dim rowcount = prevObj.RowCount

            ' The integer replaces the options object as the chain's value. isSettingValue is
            ' never checked, so this action only reads.
            accessor.result = IntegerType.Result(rowcount)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    ''''''''''''''''''''''''''''''''
    '' get RowCount property, applied to PhotoshopGalleryThumbnailOptionsType
    Public Class action_gallerythumbnailoptions_rowcount
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Same shape as the contact sheet action, with the gallery thumbnail options type as
            ' the subject.
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, IntegerType.Id)
        End Sub

        '' need to override the can handle method
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Exact comparison against the gallery thumbnail options type id only.
            If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.Id Then
                Return True
            End If

            Return False
        End Function


        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim prevObj As Object = accessor.prev.result.Obj

            ' Same late-bound read as the contact sheet action, here on the gallery thumbnail
            ' options object.
            Dim rowcount = prevObj.RowCount

            ' Later steps receive the integer, not the options object.
            accessor.result = IntegerType.Result(rowcount)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

End Class
