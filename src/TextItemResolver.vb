''' <summary>
''' Exposes the TextItem of an art-layer value as a script element, and MEF exports it as an
''' IElementResolver. InitializeMetadata puts one nested action into the inherited _actions list.
''' That action accepts a chain step only when the previous step's result is an art layer. It then
''' reads TextItem from that layer, wraps the value as a text-item result and marks the accessor
''' resolved. The resolver's properties publish its display name, its subject and result type ids,
''' and its image key.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class TextItemResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers a single action, for art layers only, so this resolver has no other subject to
    ''' match.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'method public virtual com.adobe.photoshop.TextItem getTextItem()
        Dim action As action_artlayer_textitem = New action_artlayer_textitem(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "TextItem"
        End Get

    End Property

    ''' <summary>
    ''' A single subject id, which matches the one art-layer action registered above.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String

        Get
            Return PhotoshopArtLayerType.Id
        End Get

    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String

        Get
            Return PhotoshopTextItemType.Id
        End Get

    End Property

    ''' <summary>
    ''' Shared, so other code can refer to this resolver's id without an instance; TypeId hands back
    ''' the same string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String

        Get
            Return "photoshop.textitem"
        End Get

    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "textitem"
        End Get

    End Property
    Public Class action_artlayer_textitem
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, PhotoshopTextItemType.Id)
        End Sub

        ''' <summary>
        ''' Gives True only when the preceding step's result carries the art-layer type id; every
        ''' other subject gives False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Expects CanHandle to have accepted this accessor, so prev.result.Obj is the art layer
        ''' whose TextItem is read.
        ''' </summary>
        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.TextItem

            ' The value is stored on the accessor and flagged resolved, and that same object is
            ' returned, so it is reachable both ways.
            accessor.result = PhotoshopTextItemType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
