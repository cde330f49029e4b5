Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported through MEF as an IElementResolver, like IntervalResolver, so a composition container
''' picks it up.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class InvertResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Both actions change the editor's object instead of reading a value from it.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        ' Two actions are registered, one per subject type; each CanHandle tests its own type id
        ' against the previous result.
        Dim a0 = New action_artlayer_invert(0)
        _actions.Add(a0)
        Dim a1 = New action_selection_invert(0)
        _actions.Add(a1)

    End Sub

    Class action_artlayer_invert
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The first argument names the subject kind handled; the subject type id here must
            ' agree with the one CanHandle tests.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' Only art layer results qualify; a selection result fails here and is left to
            ' action_selection_invert.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' This runs on every Execute call, so resolving the same step twice inverts twice.
            subject.Invert()
            ' Hands back the previous result itself, not a new value, so the inverted layer or
            ' selection passes on to later steps.
            accessor.result = accessor.prev.result
            ' Marks the step resolved and returns the very result object stored in
            ' accessor.result, so the caller sees the layer just changed.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    ''' <summary>
    ''' Mirrors action_artlayer_invert line for line except for the subject kind and type id.
    ''' </summary>
    Class action_selection_invert
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopSelectionType.Id) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' As with the art layer action, the invert happens on every Execute call, so repeating
            ' the step flips the selection back.
            subject.Invert()
            ' Passing the previous result on unchanged lets a later step keep working on the same
            ' selection object.
            accessor.result = accessor.prev.result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class


    Public Overrides ReadOnly Property Name As String
        Get
            Return "Invert"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Comma-joined list of both subject ids, one per registered action, in the same order
            ' the actions are added.
            Return PhotoshopArtLayerType.Id & "," & PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Both actions declare SubjectType.Id, in line with Execute returning its input
            ' result.
            Return SubjectType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id As String
        Get
            ' Namespaced id in the same photoshop. form as IntervalResolver's; TypeId returns it
            ' unchanged.
            Return "photoshop.invert"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "invert"
        End Get
    End Property

End Class
