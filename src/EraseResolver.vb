' Exposes Erase on a Photoshop action descriptor, taking one Key argument. InitializeMetadata
' registers the action together with its Key parameter declaration. Execute reads that argument
' from the accessor, converts it to text, calls Erase on the descriptor through late binding, and
' produces an empty result. Descriptors returned by ExecuteActionGetResolver carry the subject
' type this action accepts.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

<Export(GetType(IElementResolver))>
Public Class EraseResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Photoshop.actiondescriptor.erase
        Dim action1 As New action_actiondescriptor_erase(0)
        Dim param1_Key As New ElementResolverParameter("Key", IntegerType.Id, False)
        action1.Add(param1_Key)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Erase"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopActionDescriptorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.erase"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "erase"
        End Get
    End Property

    Public Class action_actiondescriptor_erase
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' CStr turns the argument into a String before ScriptUtils.UndoubleQuotes processes
            ' it, so Erase always receives text. A value CStr can't convert raises
            ' InvalidCastException here, before the descriptor is touched.
            Dim key As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim target As Object = accessor.prev.result.Obj
            ' Square brackets escape the VB keyword Erase so it can be used as a late-bound member
            ' name.
            target.[Erase](key)
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
