' Adds a rasterize operation for art layers to the script engine, and the MEF Export attribute
' publishes the class under IElementResolver. InitializeMetadata registers one nested action with
' a single Target parameter. The engine checks that action's CanHandle against the previous step's
' result before it calls Execute. Execute passes the target value to the layer object and returns
' an empty result, so no value comes out of this step. The shared Id and the instance TypeId
' return the same key, and SubjectTypeIds and ResultTypeIds repeat the type ids given to the
' action constructor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop


<Export(GetType(IElementResolver))> _
Public Class RasterizeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim property_rasterize As New action_artlayer_rasterize(ResolverActionAttributes.None)
        ' Target is typed by the rasterize-type id, and Execute reads it back as param1.
        property_rasterize.Add(New ElementResolverParameter("Target", PhotoshopPsRasterizeTypeType.Id, False))
        Me._actions.Add(property_rasterize)
    End Sub
    Public Class action_artlayer_rasterize
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            ' Accepts the step only when the preceding result has the art layer type id; any other
            ' type id returns False.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim param_target As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))
            Dim subject As Object = accessor.prev.result.Obj
            ' subject is declared As Object, so this call is late-bound and resolved by name at
            ' run time. A member mismatch shows up as a runtime exception, not a compile error.
            subject.Rasterize(param_target)
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Rasterize"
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

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.rasterize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "rasterize"
        End Get
    End Property
End Class
