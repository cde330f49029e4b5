' Exposes the PostScriptName of a Photoshop text font as a string element through one action,
' published via MEF export. The action accepts a step only when the previous result's type id is
' the text font type. It then reads PostScriptName from the wrapped object and stores it on the
' accessor as a StringType result for the next step.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PostScriptNameResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_textfont_postscriptname(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PostScriptName"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopTextFontType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.postscriptname"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "postscriptname"
        End Get
    End Property

    'textfont -> string
    Public Class action_textfont_postscriptname
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textfont", attributes, PhotoshopTextFontType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Compares exactly against the text font type id; for any other subject, this resolver
            ' declines.
            If accessor.prev.result.TypeId = PhotoshopTextFontType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim result = obj.PostScriptName
            ' CStr converts the value read to String before wrapping, so the result always carries
            ' a string as long as the conversion succeeds.
            accessor.result = StringType.Result(CStr(result))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
