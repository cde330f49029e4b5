' Adds an ApplyOffset command for Photoshop art layers, which MEF discovers through the
' IElementResolver export. InitializeMetadata declares Horizontal, Vertical and UndefinedAreas on
' one action. The action accepts an element whose preceding result is an art layer. Execute passes
' three positional arguments through ScriptUtils.undoubleQuotes and calls ApplyOffset on the layer
' through late binding, in the declared order. The empty result marks the end of the chain.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyOffsetResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ____action As action_artlayer_applyoffset
        Dim ____param As ElementResolverParameter

        ' One action is registered. Horizontal, Vertical and UndefinedAreas become param1, param2
        ' and param3 in Execute, so the order here must follow that positional reading.
        ____action = New action_artlayer_applyoffset(0)

        ' Add the named parameters
        ____param = New ElementResolverParameter("Horizontal", DoubleType.Id, False)
        ____action.add(____param)

        ____param = New ElementResolverParameter("Vertical", DoubleType.Id, False)
        ____action.add(____param)

        ____param = New ElementResolverParameter("UndefinedAreas", PhotoshopPsOffsetUndefinedAreasType.Id, False)
        ____action.add(____param)

        Me._actions.Add(____action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyOffset"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.applyoffset"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so the instance and static identifiers always match.
            Return Id()
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applyoffset"
        End Get
    End Property

    Public Class action_artlayer_applyoffset
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type of accessor.prev.result is consulted; the resolver, scope and context
            ' are ignored.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param0 As String
            Dim param1 As String
            Dim param2 As String
            ' All three values remain strings. The two doubles and the undefined-areas type are
            ' not converted or validated here.
            param0 = ScriptUtils.undoubleQuotes(accessor.param1)
            param1 = ScriptUtils.undoubleQuotes(accessor.param2)
            param2 = ScriptUtils.undoubleQuotes(accessor.param3)

            ' Invoke method on the object
            Dim prev As Object = accessor.prev.result.Obj

            ' The call is resolved at run time on the layer object. If it throws, accessor.result
            ' and resolved are left as they were.
            prev.ApplyOffset(param0, param1, param2)

            ' Get the converted arguments

            accessor.result = EmptyType.Result()
            ' Resolved is marked only after the empty result is in place, and that result is
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
