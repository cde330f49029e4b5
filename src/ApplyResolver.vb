' Lets a script apply a Photoshop layer comp. It registers one action with no parameters. Its
' CanHandle accepts a step only when the preceding result is a layer comp, and Execute calls Apply
' on that object. The step then finishes with an empty, resolved result.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ApplyResolver
    Inherits AbstractPhotoshopResolver
    ' this resolver's ID 
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.apply"
        End Get
    End Property

    ' construct meta data
    Protected Overrides Sub InitializeMetadata()
        ' action layercomp.apply
        Dim action_layercomp_apply = New action_layercomp_apply(0)
        ' No ElementResolverParameter is added, so Execute reads no accessor.paramN values.
        _actions.Add(action_layercomp_apply)
    End Sub

    ' the resolver's name
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Apply"
        End Get
    End Property

    ' type ids of handlable subject
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' A layer comp, not an art layer, is the subject. ApplyResolver is the only resolver
            ' here whose subject is a layer comp.
            Return PhotoshopLayerCompType.Id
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
            Return "apply"
        End Get
    End Property

    Public Class action_layercomp_apply
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject type id passed to the base class matches SubjectTypeIds and the check in
            ' CanHandle.
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts the step only when the previous result carries the layer-comp type id; every
            ' other type id returns False.
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' The method is looked up by name on the runtime object, because obj is typed Object.
            obj.Apply()

            ' An empty result keeps this action from feeding an object into later steps.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' END CLASS DEFINITION action_layercomp_apply

End Class ' end of class ApplyResolver
