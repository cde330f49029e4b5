' Runs the auto count command on a document, using a channel and a threshold. The resolver is
' exported for composition. InitializeMetadata declares the two parameters on its single action,
' and Execute reads them from the accessor as param1 and param2, so the declaration order must
' match the order Execute reads them in. The action accepts only a document result from the
' previous step and returns an empty result.
Imports cyrevan.script.common
Imports cyrevan.script.common.ScriptUtils

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class AutoCountResolver
    Inherits AbstractPhotoshopResolver

    Shared ReadOnly Property Id As String
        Get
            Return "photoshop.autocount"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AutoCount"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "autocount"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action0 = New action_document_autocount(0)
        ' Declared first, so its value arrives in Execute as accessor.param1.
        Dim param0 = New ElementResolverParameter("Channel", PhotoshopChannelType.Id, False)
        action0.Add(param0)
        ' Declared second, so its value arrives in Execute as accessor.param2.
        Dim param1 = New ElementResolverParameter("Threshold", IntegerType.Id, False)
        action0.Add(param1)
        Me._actions.Add(action0)
    End Sub

    Public Class action_document_autocount
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a document result is accepted, since AutoCount is called on the previous step's
            ' object.
            If (accessor.prev.result.TypeId = PhotoshopDocumentType.Id) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' A channel from an earlier step is unwrapped from its Result; plain text goes through
            ' UndoubleQuotes, as Threshold does. Both are handed to AutoCount in that order.
            Dim val_Channel As Object = accessor.param1
            If TypeOf val_Channel Is Result Then val_Channel = CType(val_Channel, Result).AnyVal Else val_Channel = UndoubleQuotes(val_Channel)
            ' CStr turns the raw parameter into text before UndoubleQuotes, and AutoCount receives
            ' the threshold as that string.
            Dim val_Threshold As String = UndoubleQuotes(CStr(accessor.param2))
            Dim s = accessor.prev.result.Obj
            s.AutoCount(val_Channel, val_Threshold)
            ' The command yields nothing to pass on, so the step resolves with an empty result.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
