' Exposes a displacement filter as a script element that acts on an art layer, and MEF discovers
' it through the IElementResolver export. InitializeMetadata builds one action with five ordered
' parameters and adds it to the inherited action list. At run time the nested action accepts an
' element only when the previous element produced an art layer. It then forwards the five unquoted
' argument strings to that layer object and finishes with an empty result.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

' Export for MEF
<Export(GetType(IElementResolver))>
Public Class ApplyDisplaceResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Action offered for art layers; its constructor declares art layer as input and empty as
    ''' output, the same pair that SubjectTypeIds and ResultTypeIds report.
    ''' </summary>
    Public Class action_artlayer_applydisplace
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts the element only when the previous element in the chain produced an art
            ' layer; any other result type makes this action decline.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Each raw argument goes through UndoubleQuotes first, and slots param1 to param5
            ' follow the order in which InitializeMetadata adds the parameters.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim param4 As String = ScriptUtils.UndoubleQuotes(accessor.param4)
            Dim param5 As String = ScriptUtils.UndoubleQuotes(accessor.param5)

            ' Obj is typed Object, so ApplyDisplace is bound late: the member name and the five
            ' arguments are matched against the layer object only at run time, and a mismatch
            ' fails then rather than at compile time.
            Dim obj As Object = accessor.prev.result.Obj
            obj.ApplyDisplace(param1, param2, param3, param4, param5)

            ' Whatever ApplyDisplace returns is discarded; the element is marked resolved with an
            ' empty result, which matches the declared result type.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    ''' <summary>
    ''' The order of the Add calls fixes which accessor slot each named parameter fills, so
    ''' reordering here without changing Execute would pass values to the wrong filter argument.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_applydisplace = New action_artlayer_applydisplace(ResolverActionAttributes.None)
        Dim param1 = New ElementResolverParameter("HorizontalScale", IntegerType.Id, False)
        action_artlayer_applydisplace.Add(param1)
        Dim param2 = New ElementResolverParameter("VerticalScale", IntegerType.Id, False)
        action_artlayer_applydisplace.Add(param2)
        Dim param3 = New ElementResolverParameter("DisplacementType", PhotoshopPsDisplacementMapTypeType.Id, False)
        action_artlayer_applydisplace.Add(param3)
        Dim param4 = New ElementResolverParameter("UndefinedAreas", PhotoshopPsUndefinedAreasType.Id, False)
        action_artlayer_applydisplace.Add(param4)
        Dim param5 = New ElementResolverParameter("DisplacementMapFile", StringType.Id, False)
        action_artlayer_applydisplace.Add(param5)
        MyBase._actions.Add(action_artlayer_applydisplace)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyDisplace"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so the identifier can be read without an instance; TypeId returns this same value,
    ''' so the two always agree.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applydisplace"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applydisplace"
        End Get
    End Property
End Class
