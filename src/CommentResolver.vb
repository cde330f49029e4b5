' Resolves Comment on a layer comp subject. Unlike the integer and double resolvers, it declares a
' general object result type. InitializeMetadata registers one action, which CanHandle limits to a
' prev result carrying the layer comp type id. Execute reads Comment by late binding and wraps it
' with ObjectType.Result instead of a narrower type. It then stores the wrapped value on the
' accessor and marks the accessor resolved.
Imports cyrevan.script.common

''' <summary>
''' <see href="http://www.adobe.com/devnet/photoshop/scripting.html#reference">Scripting Reference</see>
''' </summary>
<Global.System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class CommentResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'LayerComp -- layer comp
        Dim layercompAction As New action_layercomp_comment(ResolverActionAttributes.None)
        _actions.Add(layercompAction)
        
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Comment"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' One subject id, paired with the single action registered in InitializeMetadata.
            Return PhotoshopLayerCompType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The declared result type is ObjectType.Id, so downstream steps see a general object
            ' rather than a text type.
            Return ObjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.comment"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "comment"
        End Get
    End Property

    Public Class action_layercomp_comment
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, ObjectType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the prev result's type id matters; resolver, scope and context are unused.
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' A late-bound property read: a missing Comment member fails at runtime, because
            ' Execute performs no type check of its own.
            Dim result As Object = subject.Comment

            ' ObjectType.Result matches the ObjectType.Id declared in ResultTypeIds and passed to
            ' the base constructor.
            accessor.result = ObjectType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
