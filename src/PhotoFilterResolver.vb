' Applies a photo filter to an art layer from a script element that takes three arguments.
' InitializeMetadata declares the action and its three ObjectType parameters, FillColor, Density
' and PreserveLuminosity. canHandle accepts the element only when the previous element's result is
' an art layer. execute unwraps the three argument strings, calls PhotoFilter on the layer object
' and records an EmptyType result, because the call gives the script no value.
Imports System.ComponentModel.Composition

''' <summary>
''' PhotoFilter resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PhotoFilterResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PhotoFilter"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' EmptyType as the result marks this element as a command rather than a value to read.
            Return cyrevan.script.common.EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.photofilter"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so TypeId and the static Id stay equal.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        Dim action As New action_artlayer_photofilter(common.ResolverActionAttributes.None)
        ' FillColor, Density and PreserveLuminosity are added in the same order in which execute
        ' passes param1, param2 and param3 to PhotoFilter. Keep the two in step when changing
        ' either one.
        Dim param1 = New common.ElementResolverParameter("FillColor", common.ObjectType.Id, False)
        action.add(param1)
        Dim param2 = New common.ElementResolverParameter("Density", common.ObjectType.Id, False)
        action.add(param2)
        Dim param3 = New common.ElementResolverParameter("PreserveLuminosity", common.ObjectType.Id, False)
        action.add(param3)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "photofilter"
        End Get
    End Property

    ''' <summary>
    ''' PhotoFilter resolver that handles (artlayer)
    ''' </summary>
    Public Class action_artlayer_photofilter
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' The subject is an art layer and the result is EmptyType, matching the ids the outer
            ' resolver declares.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        ''' <summary>
        ''' can I handle
        ''' </summary>
        ''' <param name="resolver">resolver</param>
        ''' <param name="scope">scope</param>
        ''' <param name="context">context</param>
        ''' <param name="accessor">accessor</param>
        ''' <returns>True if can</returns>
        Public Overrides Function canHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean

            ' The test uses only the type id, so every art-layer action in this set passes it for
            ' the same previous element.
            If accessor.prev.result.typeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' execute resolver
        ''' </summary>
        ''' <param name="resolver">resolver</param>
        ''' <param name="scope">scope</param>
        ''' <param name="context">context</param>
        ''' <param name="accessor">accessor</param>
        ''' <returns>result</returns>
        Public Overrides Function execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            ' All three arguments arrive as strings and pass through scriptUtils.undoubleQuotes.
            ' Any further conversion happens through late binding when PhotoFilter is invoked.
            Dim param1 As String = cyrevan.script.common.scriptUtils.undoubleQuotes(accessor.param1)
            Dim param2 As String = cyrevan.script.common.scriptUtils.undoubleQuotes(accessor.param2)
            Dim param3 As String = cyrevan.script.common.scriptUtils.undoubleQuotes(accessor.param3)
            Dim o As Object = accessor.prev.result.obj
            ' Late-bound call on the previous element's object. Any value it returns is discarded.
            o.PhotoFilter(param1, param2, param3)
            ' The result is set even though nothing is returned, so the accessor still carries a
            ' typed result after the call.
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
