' Exports a resolver through MEF that turns a Photoshop subject into a layer-kind result.
' InitializeMetadata registers a single nested action, and that action's type ids match the
' resolver's SubjectTypeIds and ResultTypeIds. The action accepts only accessors with no
' parameters. Executing it fills the accessor with a Result tagged with the layer-kind type id and
' marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports System.Windows.Automation
Imports cyrevan.script.common

'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class PsLayerKindResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action is registered with no special attributes; it is the only entry this resolver
        ' adds to _actions.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsLayerKind"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' The shared Id lets callers name this resolver without an instance, and TypeId returns the
    ''' same value.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "pslayerkind"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Subject and result ids here must stay equal to SubjectTypeIds and ResultTypeIds
            ' above, otherwise the action's declared types and the resolver's disagree.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsLayerKindType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any accessor carrying parameters is rejected, so this action applies only to a bare
            ' reference.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The Result carries only a TypeId and no value read from the subject.
            Dim result As New Result
            result.TypeId = PhotoshopPsLayerKindType.Id
            accessor.result = result
            ' Setting resolved after storing the result marks the accessor as finished.
            accessor.resolved = True

            ' The returned object is the same instance just stored on the accessor.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
