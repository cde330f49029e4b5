' Reads the EventFile member of a Photoshop notifier as a string. Its one action checks that the
' previous result's TypeId equals the notifier type, then reads the member through late binding
' and wraps it with StringType.Result. No value is ever assigned, since Execute does not look at
' isSettingValue.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

<Export(GetType(IElementResolver))>
Public Class EventFileResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Photoshop.notifier.eventfile
        Dim action1 As New action_notifier_eventfile(0)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "EventFile"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopNotifierType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.eventfile"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "eventfile"
        End Get
    End Property

    Public Class action_notifier_eventfile
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Registers the notifier as subject and string as result, matching SubjectTypeIds and
            ' ResultTypeIds above.
            MyBase.New("notifier", attributes, PhotoshopNotifierType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopNotifierType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim target As Object = accessor.prev.result.Obj
            ' This is a late-bound lookup on an Object, so a notifier object without an EventFile
            ' member raises MissingMemberException at run time.
            Dim value As Object = target.EventFile
            ' CStr forces the value to String so the wrapper receives text; a value that can't be
            ' converted raises InvalidCastException.
            accessor.result = StringType.Result(CStr(value))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
