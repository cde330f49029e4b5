' Runs the Posterize command on a Photoshop art layer. InitializeMetadata builds the single
' action, attaches a Levels parameter typed with the integer type id, and only then registers the
' action, so the parameter is in place before the action is listed. Execute takes the first
' parameter from the accessor and calls Posterize on the art layer. It returns an EmptyType result
' because the command produces no value.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PosterizeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_posterize = New action_artlayer_posterize(0)
        ' The parameter is named Levels and typed by IntegerType.Id; Execute reads its value
        ' through accessor.param1.
        Dim action_artlayer_posterize_Levels = New ElementResolverParameter("Levels", IntegerType.Id, False)
        action_artlayer_posterize.Add(action_artlayer_posterize_Levels)
        _actions.Add(action_artlayer_posterize)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Posterize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.posterize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "posterize"
        End Get
    End Property

    'artlayer -> empty
    Public Class action_artlayer_posterize
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The argument is converted with CStr and passed through ScriptUtils.UndoubleQuotes,
            ' so Levels reaches Posterize as a String.
            Dim Levels As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim obj = accessor.prev.result.Obj
            obj.Posterize(Levels)
            ' EmptyType.Result() matches the declared empty result type; the call above changes
            ' the layer in place.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
