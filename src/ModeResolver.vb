' Exports, through MEF as an IElementResolver, a resolver named Mode. It reads the Mode property
' from five kinds of subject: contact sheet options, documents, EPS open options, PDF open options
' and picture package options. Each subject has its own nested action, and each CanHandle accepts
' only its own subject type id. Every Execute reads the previous result's object in the same way,
' but wraps the value in a result type that depends on the subject. Contact sheet and picture
' package options give a new-document mode, a document gives a document mode, and EPS and PDF open
' options give an open-document mode. InitializeMetadata registers all five actions in _actions.
' SubjectTypeIds and ResultTypeIds list these ids joined by commas.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ModeResolver
    Inherits AbstractPhotoshopResolver

    'contactsheetoptions
    'document
    'epsopenoptions
    'pdfopenoptions
    'picturepackageoptions

    Public Shadows Class action_contactsheetoptions_mode
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Contact sheet options map to the new-document mode type, the same result type as
            ' picture package options below.
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, PhotoshopPsNewDocumentModeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sub_obj = accessor.prev.result.Obj
            Dim sub_result = sub_obj.Mode
            ' Execution is identical across the five actions except for the Result helper, which
            ' decides the reported type of the same Mode read.
            accessor.result = PhotoshopPsNewDocumentModeType.Result(sub_result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class
    Public Shadows Class action_document_mode
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Document is the only subject whose mode is wrapped as PhotoshopPsDocumentModeType,
            ' so it contributes the middle entry of ResultTypeIds.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopPsDocumentModeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sub_obj = accessor.prev.result.Obj
            Dim sub_result = sub_obj.Mode
            accessor.result = PhotoshopPsDocumentModeType.Result(sub_result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class
    Public Shadows Class action_epsopenoptions_mode
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' EPS open options share the open-document mode result type with PDF open options.
            MyBase.New("epsopenoptions", attributes, PhotoshopEPSOpenOptionsType.Id, PhotoshopPsOpenDocumentModeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopEPSOpenOptionsType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sub_obj = accessor.prev.result.Obj
            Dim sub_result = sub_obj.Mode
            accessor.result = PhotoshopPsOpenDocumentModeType.Result(sub_result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class
    Public Shadows Class action_pdfopenoptions_mode
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Of the five subjects, this one and the EPS action both produce
            ' PhotoshopPsOpenDocumentModeType.
            MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, PhotoshopPsOpenDocumentModeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sub_obj = accessor.prev.result.Obj
            Dim sub_result = sub_obj.Mode
            accessor.result = PhotoshopPsOpenDocumentModeType.Result(sub_result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class
    Public Shadows Class action_picturepackageoptions_mode
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Picture package options reuse the new-document mode type, so the result list needs
            ' no extra entry for them.
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, PhotoshopPsNewDocumentModeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sub_obj = accessor.prev.result.Obj
            Dim sub_result = sub_obj.Mode
            accessor.result = PhotoshopPsNewDocumentModeType.Result(sub_result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()

        'contactsheetoptions
        Dim action_contactsheetoptions_mode = New action_contactsheetoptions_mode(0)
        ' Actions are added in the same order as the subjects are listed in SubjectTypeIds. Each
        ' CanHandle tests a different type id, so for any one previous result at most one of them
        ' accepts.
        _actions.Add(action_contactsheetoptions_mode)

        'document
        Dim action_document_mode = New action_document_mode(0)
        _actions.Add(action_document_mode)

        'epsopenoptions
        Dim action_epsopenoptions_mode = New action_epsopenoptions_mode(0)
        _actions.Add(action_epsopenoptions_mode)

        'pdfopenoptions
        Dim action_pdfopenoptions_mode = New action_pdfopenoptions_mode(0)
        _actions.Add(action_pdfopenoptions_mode)

        'picturepackageoptions
        Dim action_picturepackageoptions_mode = New action_picturepackageoptions_mode(0)
        _actions.Add(action_picturepackageoptions_mode)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Mode"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The five subject ids are joined with commas in registration order; a new subject
            ' needs both a new action and an entry here.
            Return PhotoshopContactSheetOptionsType.Id & "," & PhotoshopDocumentType.Id & "," & PhotoshopEPSOpenOptionsType.Id & "," & PhotoshopPDFOpenOptionsType.Id & "," & PhotoshopPicturePackageOptionsType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Five actions produce only three distinct result types, so each type id is listed
            ' once. For example, contact sheet and picture package options both give the first
            ' entry.
            Return PhotoshopPsNewDocumentModeType.Id & "," & PhotoshopPsDocumentModeType.Id & "," & PhotoshopPsOpenDocumentModeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.mode"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "mode"
        End Get
    End Property

End Class
