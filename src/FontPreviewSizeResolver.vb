' Exposes a "FontPreviewSize" element that reads a value from Photoshop preferences objects. Its
' one action matches a previous result typed PhotoshopPreferencesType and fetches FontPreviewSize
' from the wrapped object through late binding. It wraps that value with
' PhotoshopPsFontPreviewTypeType.Result, so following steps see that type, and then marks the step
' resolved.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class FontPreviewSizeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_preferences_fontpreviewsize(ResolverActionAttributes.None))
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "FontPreviewSize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' This must agree with the result type passed to the action's constructor and with the
            ' wrapper used in Execute, because all three name PhotoshopPsFontPreviewTypeType.
            Return PhotoshopPsFontPreviewTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.fontpreviewsize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "fontpreviewsize"
        End Get
    End Property

    'action_preferences_fontpreviewsize
    'Property
    'PhotoshopPreferencesType
    'PhotoshopPsFontPreviewTypeType
    'PhotoshopPreferencesType
    'PhotoshopPsFontPreviewTypeType
    Public Class action_preferences_fontpreviewsize
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Subject and result Ids given here are the same pair that CanHandle tests and Execute
            ' produces.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsFontPreviewTypeType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Matches on type Id alone; accessor.prev must already hold a result, or reading
            ' TypeId throws NullReferenceException.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' obj is typed Object, so FontPreviewSize is looked up at run time; a missing member
            ' raises MissingMemberException.
            Dim result As Object = obj.FontPreviewSize()

            ' Wrapping the raw value gives the next step a typed result instead of a bare Object.
            accessor.result = PhotoshopPsFontPreviewTypeType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    '-------------------

End Class
