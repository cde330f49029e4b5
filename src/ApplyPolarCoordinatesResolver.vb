' Lets a script apply the polar-coordinates filter to a Photoshop art layer. InitializeMetadata
' registers one action that takes a single Conversion parameter. At run time, the nested action's
' CanHandle accepts a step only when the preceding element produced an art layer. Execute then
' passes the argument to that layer object and ends the step with an empty result. The Export
' attribute lets MEF composition find the class as an IElementResolver.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' MEF exports the class under the IElementResolver contract, so composition discovers it and
''' nothing needs to construct it by name.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class ApplyPolarCoordinatesResolver
    Inherits AbstractPhotoshopResolver
    ' this resolver's ID 
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.applypolarcoordinates"
        End Get
    End Property

    ' construct meta data
    Protected Overrides Sub InitializeMetadata()
        ' action artlayer.applypolarcoordinates
        Dim action_artlayer_applypolarcoordinates = New action_artlayer_applypolarcoordinates(0)
        ' Execute reads this parameter's value from accessor.param1, so this must stay the first
        ' parameter added.
        Dim action_artlayer_applypolarcoordinates_param0 = New ElementResolverParameter("Conversion", PhotoshopPsPolarConversionTypeType.Id, False)
        action_artlayer_applypolarcoordinates.Add(action_artlayer_applypolarcoordinates_param0)
        _actions.Add(action_artlayer_applypolarcoordinates)
    End Sub

    ' the resolver's name
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyPolarCoordinates"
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
            ' Returns the shared Id, so the instance type id and the static lookup key always
            ' agree.
            Return Id
        End Get
    End Property

    ' icons names in UIF file
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applypolarcoordinates"
        End Get
    End Property

    Public Class action_artlayer_applypolarcoordinates
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type id of the previous step's result is compared; any type id other than
            ' the art-layer id returns False.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param0 As String = ScriptUtils.UndoubleQuotes(accessor.param1)

            ' The previous step's object is held as Object, so the call below is late-bound and is
            ' resolved by name at run time.
            Dim obj As Object = accessor.prev.result.Obj
            obj.ApplyPolarCoordinates(param0)

            ' The result is an EmptyType value, matching ResultTypeIds, and resolved=True marks
            ' the step as done.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' END CLASS DEFINITION action_artlayer_applypolarcoordinates

End Class ' end of class ApplyPolarCoordinatesResolver
