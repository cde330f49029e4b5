' Exposes the NotifiersEnabled value of an application object as a Boolean script element. The
' class is exported through MEF as an IElementResolver. Its InitializeMetadata registers one
' nested action in the inherited _actions list. That action's CanHandle accepts only a predecessor
' whose result TypeId is PhotoshopApplicationType.Id. Its Execute then reads the property from
' that predecessor's wrapped object and stores a BooleanType result on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class NotifiersEnabledResolver
    Inherits AbstractPhotoshopResolver

    Class action_application_notifiersenabled
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            'accessor.prev.result.ResultTypeID must be PhotoshopApplicationType.Id
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' obj is typed Object, so this property read is late-bound and resolved at run time. A
            ' predecessor object without the member fails here rather than at compile time.
            Dim result As Object = obj.NotifiersEnabled
            accessor.result = BooleanType.Result(result)
            ' The accessor is flagged resolved only after its result is stored. Later elements
            ' read this step's value through their prev.result, the same way this action's own
            ' CanHandle does.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim accessor As action_application_notifiersenabled = New action_application_notifiersenabled(ResolverActionAttributes.None)
        _actions.Add(accessor)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "NotifiersEnabled"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.notifiersenabled"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "notifiersenabled"
        End Get
    End Property
End Class
