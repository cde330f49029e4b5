' Exposes an art layer's ApplyCustomFilter to scripts as an element resolver, exported via MEF
' under IElementResolver. InitializeMetadata declares one nested action with three parameters:
' Characteristics as an object, and Scale and Offset as integers. Their order maps to param1,
' param2 and param3 in Execute. CanHandle requires the previous element to have produced an art
' layer. Execute then passes the three values to the layer and returns an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyCustomFilterResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_artlayer_applycustomfilter
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Object
            ' Each parameter is read as a String through UndoubleQuotes, whatever type the
            ' metadata declares for it.
            Dim characteristics As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim scale As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim offset As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim obj As Object = accessor.prev.result.Obj
            ' The call is late-bound because obj is Object, and all arguments go through as
            ' strings. For example, a Scale of 3 is passed as the text of that value, not as an
            ' Integer.
            obj.ApplyCustomFilter(characteristics, scale, offset)
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim member As New action_artlayer_applycustomfilter(0)
        ' Registration order sets positions: Characteristics is param1, Scale is param2 and Offset
        ' is param3. Execute relies on exactly this order.
        Dim param1 As New ElementResolverParameter("Characteristics", ObjectType.Id, False)
        member.Add(param1)
        Dim param2 As New ElementResolverParameter("Scale", IntegerType.Id, False)
        member.Add(param2)
        Dim param3 As New ElementResolverParameter("Offset", IntegerType.Id, False)
        member.Add(param3)
        _actions.Add(member)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyCustomFilter"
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

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applycustomfilter"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applycustomfilter"
        End Get
    End Property
End Class
