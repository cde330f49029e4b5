' Exposes the JPEGQuality value of PDF and TIFF save-options subjects as an integer, through a
' resolver exported with MEF under IElementResolver. InitializeMetadata registers one nested
' action per subject type. When a value is resolved, each action's CanHandle compares the type id
' of the previous step's result with its own subject id. The matching Execute reads JPEGQuality
' from that result's object, wraps it as an IntegerType result, stores it on the accessor and
' marks it resolved.
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'<summary>
' JPEGQuality
'</summary>
<Export(GetType(IElementResolver))>
Public Class JPEGQualityResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As ElementResolverAction
        ' Each action is built with attribute value 0 and added to the inherited _actions list,
        ' PDF first and then TIFF.
        action = New action_pdfsaveoptions_jpegquality(0)
        _actions.add(action)
        action = New action_tiffsaveoptions_jpegquality(0)
        _actions.add(action)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "JPEGQuality"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Joins the two subject ids with a bare comma, giving "pdfId,tiffId". Keep this list
            ' in step with the actions registered in InitializeMetadata.
            Return PhotoshopPDFSaveOptionsType.Id + "," + PhotoshopTiffSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so the id can be read without an instance. TypeId returns the same value, so both
    ''' give "photoshop.jpegquality".
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.jpegquality"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "jpegquality"
        End Get
    End Property

    Public Class action_pdfsaveoptions_jpegquality
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts the step only when the previous result carries the PDF save-options id. Any
            ' other subject falls through to False.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim pdfsaveoptions = accessor.prev.result.Obj
            Dim jPEGQuality = pdfsaveoptions.JPEGQuality
            ' Wrapping with IntegerType.Result tags the raw value with the integer type declared
            ' in ResultTypeIds.
            accessor.result = IntegerType.Result(jPEGQuality)
            accessor.resolved = True
            ' The result is both stored on the accessor and returned, so a caller can take it from
            ' either place.
            Return accessor.result
        End Function
    End Class
    Public Class action_tiffsaveoptions_jpegquality
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim tiffsaveoptions = accessor.prev.result.Obj
            ' This depends on CanHandle having matched the TIFF id, so the object is expected to
            ' expose JPEGQuality.
            Dim jPEGQuality = tiffsaveoptions.JPEGQuality
            accessor.result = IntegerType.Result(jPEGQuality)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
