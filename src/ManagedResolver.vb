' Exposes the Managed flag of a document to scripts as a read-only value, and exports it through
' MEF as an IElementResolver. InitializeMetadata registers a single action with no parameters.
' CanHandle requires the preceding result to be a document. Execute reads the flag from that
' document through late binding and wraps it as a boolean result.
Imports System
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ManagedResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' No parameters are added, so Execute uses none of param1, param2 or param3.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeMetadata()
        Dim _action As New action_document_managed(ResolverActionAttributes.None)

        _actions.Add(_action)
    End Sub
    Public Overloads Overrides ReadOnly Property Name() As String
        Get
            Return "Managed"
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property
    Public Overloads Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.managed"
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "managed"
        End Get
    End Property

    Public Class action_document_managed
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, BooleanType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The check is on the previous result's type id alone. An application or selection in
            ' front of this step is declined.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' obj is typed Object, so Managed is read at run time. A document object without that
            ' member throws here.
            Dim res As Object = obj.Managed

            ' The raw value is wrapped with BooleanType, which matches ResultTypeIds and the
            ' result type given to the base constructor.
            accessor.result = BooleanType.Result(res)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
End Class
