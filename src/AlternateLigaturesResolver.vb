' Exposes the AlternateLigatures flag of a Photoshop text item to scripts as a read-only Boolean
' element. InitializeMetadata registers a single action. That action's CanHandle accepts a
' previous result typed as a text item, and its Execute reads the property late bound and wraps it
' with BooleanType.Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class AlternateLigaturesResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.alternateligatures"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()
        ' Only one subject type is supported, matching the single id in SubjectTypeIds.
        _actions.Add(New action_textitem_alternateligatures(0))
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "AlternateLigatures"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return _
                PhotoshopTextItemType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return _
                BooleanType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "alternateligatures"
        End Get
    End Property

    Public Class action_textitem_alternateligatures
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any previous result not typed as a text item is declined.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' There is only a read path. The member lookup on the Object subject is late bound, so
            ' an object without AlternateLigatures raises an exception at run time.
            Dim subject As Object = accessor.prev.result.obj
            Dim value As Object = subject.AlternateLigatures
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
