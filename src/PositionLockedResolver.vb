' Reports whether an art layer's position is locked, returned to scripts as a boolean element. The
' resolver declares an art layer subject and a BooleanType result, and InitializeMetadata
' registers its single action. canHandle gates on the previous element's result type id. execute
' reads the flag from that layer object through late binding, wraps it and stores it on the
' accessor before marking it resolved.
Imports System.ComponentModel.Composition

''' <summary>
''' PositionLocked resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PositionLockedResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PositionLocked"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Must match the subject id in the action constructor and the type tested in
            ' canHandle.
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
            Return "photoshop.positionlocked"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so TypeId and Id cannot differ.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' One action with no declared parameters, so the element takes no arguments.
        Dim action As New action_artlayer_positionlocked(common.ResolverActionAttributes.None)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "positionlocked"
        End Get
    End Property

    ''' <summary>
    ''' PositionLocked resolver that handles (artlayer)
    ''' </summary>
    Public Class action_artlayer_positionlocked
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' The action name "artlayer" names the subject kind. The ids mirror the outer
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

            ' Reads accessor.prev without a check, and other art-layer actions here pass the same
            ' type test.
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
            ' Late-bound property read, resolved at run time against the layer object.
            Dim v As Object = o.PositionLocked
            ' The untyped value is handed to BooleanType.Result, which handles any conversion.
            accessor.result = cyrevan.script.common.BooleanType.Result(v)
            ' Set after the result so a resolved accessor always has one.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
