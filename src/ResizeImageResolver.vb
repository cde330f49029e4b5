' Exposes a script resolver named ResizeImage that resizes a Photoshop document element. MEF's
' Export attribute publishes the class as an IElementResolver. InitializeMetadata registers one
' action with four declared parameters. That action's CanHandle accepts a call only when the
' previous result carries the document type id. Execute reads two, three or four quoted arguments,
' passes them as numbers to the document's ResizeImage, and returns the same document so further
' calls can chain on it.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class ResizeImageResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_document_resizeimage(Nothing)
        ' Parameters are added as Width, Height, Resolution, ResampleMethod, matching how Execute
        ' reads param1 to param4, so reordering them shifts which value lands in which argument.
        Dim param as new ElementResolverParameter("Width", ObjectType.Id)
        Dim param2 as new ElementResolverParameter("Height", ObjectType.Id)
        Dim param3 as new ElementResolverParameter("Resolution", ObjectType.Id)
        Dim param4 as new ElementResolverParameter("ResampleMethod", ObjectType.Id)
        action.Add(param)
        action.Add(param2)
        action.Add(param3)
        action.Add(param4)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ResizeImage"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.resizeimage"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "resizeimage"
        End Get
    End Property

    Public Class action_document_resizeimage
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The two-, three- and four-argument branches are tested in that order and only the
            ' first that holds runs. If none holds, nothing is resized, yet the element is still
            ' marked resolved and returned.
            If accessor.Has2Params Then
                ' Each argument is cast to a string and stripped of surrounding double quotes, so
                ' a script value "800" becomes 800.0 after Double.Parse.
                Dim p1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
                Dim p2 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
                Dim obj = accessor.prev.result.Obj
                obj.ResizeImage(Double.Parse(p1, CultureInfo.InvariantCulture), Double.Parse(p2, CultureInfo.InvariantCulture))
            ElseIf accessor.Has3Params Then
                Dim p1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
                Dim p2 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
                Dim p3 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param3))
                Dim obj = accessor.prev.result.Obj
                obj.ResizeImage(Double.Parse(p1, CultureInfo.InvariantCulture), Double.Parse(p2, CultureInfo.InvariantCulture), Double.Parse(p3, CultureInfo.InvariantCulture))
            ElseIf accessor.Has4Params Then
                Dim p1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
                Dim p2 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
                Dim p3 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param3))
                Dim p4 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param4))
                Dim obj = accessor.prev.result.Obj
                ' Width, height and resolution parse with the invariant culture, so the decimal
                ' separator is always a point. The resample value uses Integer.Parse with the
                ' current culture and must be a whole number.
                obj.ResizeImage(Double.Parse(p1, CultureInfo.InvariantCulture), Double.Parse(p2, CultureInfo.InvariantCulture), Double.Parse(p3, CultureInfo.InvariantCulture), Integer.Parse(p4))
            End If

            ' The incoming document stays the result, so the script keeps working on the resized
            ' document.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
