' Lets a script apply the sharpen-edges filter to a Photoshop art layer. One parameterless action
' is registered. CanHandle accepts a step only when the previous element yielded an art layer.
' Execute calls ApplySharpenEdges on that object and ends with an empty, resolved result.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ApplySharpenEdgesResolver
    Inherits AbstractPhotoshopResolver
    ' this resolver's ID 
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.applysharpenedges"
        End Get
    End Property

    ' construct meta data
    Protected Overrides Sub InitializeMetadata()
        ' action artlayer.applysharpenedges
        Dim action_artlayer_applysharpenedges = New action_artlayer_applysharpenedges(0)
        ' The action gets no parameters, so Execute reads none from the accessor.
        _actions.Add(action_artlayer_applysharpenedges)
    End Sub

    ' the resolver's name
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplySharpenEdges"
        End Get
    End Property

    ' type ids of handlable subject
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject id here matches the id given to the action's base constructor and
            ' checked in CanHandle.
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    ' type ids of this resolver generated
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    ' type id of this resolver
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ' icons names in UIF file
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applysharpenedges"
        End Get
    End Property

    Public Class action_artlayer_applysharpenedges
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A previous result with any type id other than the art-layer id is rejected.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The layer object comes from the previous step's result.
            Dim obj As Object = accessor.prev.result.Obj
            ' This call is late-bound on an Object: a runtime object without this member fails
            ' here, not at compile time.
            obj.ApplySharpenEdges()

            ' An empty result and resolved=True close the step, matching ResultTypeIds.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' END CLASS DEFINITION action_artlayer_applysharpenedges

End Class ' end of class ApplySharpenEdgesResolver
