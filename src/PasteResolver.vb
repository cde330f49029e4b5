' Calls Paste on a Photoshop document and returns the new content as an art-layer result, exported
' via MEF as an IElementResolver. InitializeMetadata builds one action and attaches an
' IntoSelection parameter description to it before registering it. The action accepts a previous
' result of document type. Execute picks between the one-argument and no-argument forms of Paste
' depending on whether the script supplied a first argument.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PasteResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_document_paste(0)
        ' Declares the IntoSelection argument for the action. Execute reads it positionally as
        ' param1, not by this name.
        Dim param As New ElementResolverParameter("IntoSelection", ObjectType.Id, False)
        ' The parameter is added to the action before the action joins _actions, so the action is
        ' registered already carrying its parameter list.
        action.Add(param)
        _actions.Add(action)


    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Paste"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.paste"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "paste"
        End Get
    End Property

    Public Class action_document_paste
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopArtLayerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'extract param
            If accessor.hasParam1 Then
                ' The argument arrives as script text and has quotes removed first. For example,
                ' True or false parses, while 1 or yes makes Boolean.Parse throw FormatException.
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim obj As Object = accessor.prev.result.Obj
                ' The parsed flag is passed to Paste through a late-bound call on the document
                ' object.
                Dim res As Object = obj.Paste(Boolean.Parse(param1))
                accessor.result = PhotoshopArtLayerType.Result(res)
            Else
                Dim obj As Object = accessor.prev.result.Obj
                ' With no argument, Paste is called without parameters, leaving the default to the
                ' Photoshop object.
                Dim res As Object = obj.Paste()
                accessor.result = PhotoshopArtLayerType.Result(res)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
