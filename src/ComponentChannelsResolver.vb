' Resolves ComponentChannels on a document subject and returns it under the general object result
' type. A single action is registered; it accepts a prev result only when that result's type id is
' the document type. Execute reads ComponentChannels by late binding and wraps the value with
' ObjectType.Result. It then stores the value on the accessor and sets resolved to True.
Imports cyrevan.script.common

''' <summary>
''' <see href="http://www.adobe.com/devnet/photoshop/scripting.html#reference">Scripting Reference</see>
''' </summary>
<Global.System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class ComponentChannelsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'Document -- a Photoshop document
        Dim documentAction As New action_document_componentchannels(ResolverActionAttributes.None)
        _actions.Add(documentAction)
        
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ComponentChannels"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Only the document type is a subject; other types are turned away by CanHandle.
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is declared as a general object, and Execute wraps it with the matching
            ' ObjectType.Result.
            Return ObjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.componentchannels"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "componentchannels"
        End Get
    End Property

    Public Class action_document_componentchannels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, ObjectType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision uses nothing but the prev result's type id; a null prev result throws
            ' here.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' This is resolved by name at runtime because subject is typed As Object; an object
            ' lacking ComponentChannels raises a MissingMemberException.
            Dim result As Object = subject.ComponentChannels

            ' The result is assigned before the resolved flag is set, so a resolved accessor
            ' always carries its value.
            accessor.result = ObjectType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
