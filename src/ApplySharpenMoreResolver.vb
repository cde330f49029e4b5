' Lets a script apply the sharpen-more filter to a Photoshop art layer. It registers one action
' with no parameters. CanHandle checks that the previous element produced an art layer, and
' Execute calls ApplySharpenMore on it. Each execution ends with an empty result and marks the
' step resolved.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ApplySharpenMoreResolver
    Inherits AbstractPhotoshopResolver
    ' this resolver's ID 
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.applysharpenmore"
        End Get
    End Property

    ' construct meta data
    Protected Overrides Sub InitializeMetadata()
        ' action artlayer.applysharpenmore
        Dim action_artlayer_applysharpenmore = New action_artlayer_applysharpenmore(0)
        ' No parameters are declared, so Execute reads no arguments from the accessor.
        _actions.Add(action_artlayer_applysharpenmore)
    End Sub

    ' the resolver's name
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplySharpenMore"
        End Get
    End Property

    ' type ids of handlable subject
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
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
            ' TypeId and the shared Id return the same string, so either can be used as a lookup
            ' key.
            Return Id
        End Get
    End Property

    ' icons names in UIF file
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applysharpenmore"
        End Get
    End Property

    Public Class action_artlayer_applysharpenmore
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's type id is compared against the art-layer id.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The previous step's object is stored as Object, so the method call is bound by name
            ' at run time.
            Dim obj As Object = accessor.prev.result.Obj
            obj.ApplySharpenMore()

            ' The empty result means this step hands no object to any step after it.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' END CLASS DEFINITION action_artlayer_applysharpenmore

End Class ' end of class ApplySharpenMoreResolver
