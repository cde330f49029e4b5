' Reads or writes the Contents text of a text item through one exported resolver action. The
' action accepts only a previous result of the text item type. Execute branches on
' accessor.isSettingValue: an assignment writes the new string into the item, while a plain read
' returns the current text as a string result. Both branches end by marking the accessor resolved
' and returning accessor.result.
Option Explicit On
Option Strict Off

Imports cyrevan.script.common
Imports System
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class ContentsResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_textitem_contents = New action_textitem_contents(CType(0, ResolverActionAttributes))
        _actions.Add(action_textitem_contents)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Contents"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.contents"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "contents"
        End Get
    End Property

    Class action_textitem_contents
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopTextItemType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            If (accessor.isSettingValue) Then
                ' subject is declared As Object, so with Option Strict Off the Contents assignment
                ' is late-bound and looked up by name at run time; an object without a writable
                ' Contents member raises an error here.
                Dim subject As Object = accessor.prev.result.Obj
                ' StrVal of the incoming value is written as it is; unlike the parameters read
                ' through ScriptUtils.UndoubleQuotes in other resolvers, it gets no further
                ' handling.
                subject.Contents = accessor.value.StrVal
                ' On a set, the result is the text item itself rather than the written string, so
                ' whatever follows this step receives the item.
                accessor.result = accessor.prev.result
            Else
                Dim subject As Object = accessor.prev.result.Obj
                Dim result As Object = subject.Contents
                ' CStr turns the late-bound Contents value into a String before wrapping, matching
                ' the StringType result declared for the read.
                accessor.result = StringType.Result(CStr(result))
            End If
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' End Of Action

End Class ' End of Reslver
