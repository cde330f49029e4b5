' Lets a script apply a shear to a Photoshop art layer. InitializeMetadata declares one action
' with the parameters Curve and UndefinedAreas, in that order. When the previous result is an art
' layer, Execute unquotes both arguments and passes them to ApplyShear on the layer object. It
' then returns an empty, resolved result.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ApplyShearResolver
    Inherits AbstractPhotoshopResolver
    ' this resolver's ID 
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.applyshear"
        End Get
    End Property

    ' construct meta data
    Protected Overrides Sub InitializeMetadata()
        ' action artlayer.applyshear
        Dim action_artlayer_applyshear = New action_artlayer_applyshear(0)
        ' Curve is declared with ObjectType.Id. Being added first, its value is read from
        ' accessor.param1.
        Dim action_artlayer_applyshear_param0 = New ElementResolverParameter("Curve", ObjectType.Id, False)
        action_artlayer_applyshear.Add(action_artlayer_applyshear_param0)
        ' UndefinedAreas is added second and is therefore read from accessor.param2.
        Dim action_artlayer_applyshear_param1 = New ElementResolverParameter("UndefinedAreas", PhotoshopPsUndefinedAreasType.Id, False)
        action_artlayer_applyshear.Add(action_artlayer_applyshear_param1)
        _actions.Add(action_artlayer_applyshear)
    End Sub

    ' the resolver's name
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyShear"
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
            Return Id
        End Get
    End Property

    ' icons names in UIF file
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applyshear"
        End Get
    End Property

    Public Class action_artlayer_applyshear
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The check uses only the type id of the previous step's result.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Both values go through ScriptUtils.UndoubleQuotes and are kept as String.
            Dim param0 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param2)

            Dim obj As Object = accessor.prev.result.Obj
            ' The call is late-bound on an Object, so the member lookup and any argument
            ' conversion happen at run time.
            obj.ApplyShear(param0, param1)

            ' An empty result and resolved=True finish the step.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' END CLASS DEFINITION action_artlayer_applyshear

End Class ' end of class ApplyShearResolver
