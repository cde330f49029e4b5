' Reports whether an art layer's pixels are locked, returned to scripts as a boolean element. The
' resolver declares PhotoshopArtLayerType as the subject and BooleanType as the result, and
' InitializeMetadata registers one action. canHandle passes only when the previous element's
' result is an art layer. execute reads the flag from that layer object through late binding,
' wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition

''' <summary>
''' PixelsLocked resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PixelsLockedResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PixelsLocked"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Must agree with the subject id given to the action and tested in canHandle.
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pixelslocked"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so TypeId and Id cannot drift.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' One action, no parameters, so the element takes no arguments.
        Dim action As New action_artlayer_pixelslocked(common.ResolverActionAttributes.None)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pixelslocked"
        End Get
    End Property

    ''' <summary>
    ''' PixelsLocked resolver that handles (artlayer)
    ''' </summary>
    Public Class action_artlayer_pixelslocked
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' The action name "artlayer" matches the subject kind. The ids match the outer
            ' resolver's declarations.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, cyrevan.script.common.BooleanType.Id)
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

            ' The test uses only the type id, so the PhotoFilter and PositionLocked actions pass
            ' it for the same previous element.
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
            Dim o As Object = accessor.prev.result.obj
            ' Late-bound read, so an object without PixelsLocked fails here at run time.
            Dim v As Object = o.PixelsLocked
            ' The untyped value is wrapped by BooleanType.Result, which handles any conversion.
            accessor.result = cyrevan.script.common.BooleanType.Result(v)
            ' Set after the result so a resolved accessor always holds a value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
