' Exposes a TextComposer element that reads the TextComposer value from a Photoshop text item
' produced by the preceding step and returns it as a text-composer typed result.
' InitializeMetadata registers one nested action. CanHandle accepts only a text-item previous
' result, and Execute reads the value, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' MEF Export lets composition discover this resolver as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class TextComposerResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_textitem_textcomposer = _
            New action_textitem_textcomposer(ResolverActionAttributes.None)
        _actions.Add(action_textitem_textcomposer)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "TextComposer"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsTextComposerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.textcomposer"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "textcomposer"
        End Get
    End Property

    Public Class action_textitem_textcomposer
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids repeat SubjectTypeIds and ResultTypeIds of the outer class,
            ' so change them together.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsTextComposerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's type id is checked; the other arguments are unused, and
            ' accessor.prev must be set.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' Wrapped as read; the stored and returned result are the same object.
            Dim o = subject.TextComposer
            accessor.result = PhotoshopPsTextComposerType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
