' Resolves a text item's Language into a PhotoshopPsLanguageType result, through a resolver
' exported with MEF under IElementResolver. InitializeMetadata registers one action. Its CanHandle
' accepts the step when the previous result carries the text-item type id. Its Execute reads
' Language from that result's object, wraps it with the language type's Result helper, stores it
' on the accessor, marks it resolved and returns it.
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'<summary>
' Language
'</summary>
<Export(GetType(IElementResolver))>
Public Class LanguageResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As ElementResolverAction
        ' One action is registered, for text items, the only subject id in SubjectTypeIds.
        action = New action_textitem_language(0)
        _actions.add(action)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Language"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsLanguageType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.language"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "language"
        End Get
    End Property

    Public Class action_textitem_language
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsLanguageType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any previous result that is not a text item is declined with False.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim textitem = accessor.prev.result.Obj
            Dim language = textitem.Language
            ' Language is passed unconverted to PhotoshopPsLanguageType.Result, so it is tagged
            ' with the result id declared in ResultTypeIds.
            accessor.result = PhotoshopPsLanguageType.Result(language)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
