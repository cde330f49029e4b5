' Exposes a Style element that reads the Style value from a Photoshop text font produced by the
' preceding step and returns it as a string result. InitializeMetadata registers the single nested
' action. Its CanHandle checks the previous result's type id, and Execute reads the value, wraps
' it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported through MEF so composition finds this resolver as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class StyleResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_textfont_style = _
            New action_textfont_style(ResolverActionAttributes.None)
        _actions.Add(action_textfont_style)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Style"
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
            Return "photoshop.style"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "style"
        End Get
    End Property

    Public Class action_textfont_style
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result type ids repeat SubjectTypeIds and ResultTypeIds above, so
            ' change both places together.
            MyBase.New("textfont", attributes, PhotoshopTextFontType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextFontType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim o = subject.Style
            ' CStr converts whatever the font returns to text before wrapping, so the result
            ' always carries the string type declared in ResultTypeIds.
            accessor.result = StringType.Result(CStr(o))
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
