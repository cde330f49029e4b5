' Adds an ApplyOceanRipple command for Photoshop art layers, exported to MEF as an
' IElementResolver. The resolver declares Size and then Magnitude, both integers, on one action.
' The action accepts an element whose preceding result is an art layer. Execute passes the two
' positional arguments through ScriptUtils.undoubleQuotes and calls ApplyOceanRipple late-bound
' with them in that order. The result is always the empty type.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyOceanRippleResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ____action As action_artlayer_applyoceanripple
        Dim ____param As ElementResolverParameter

        ' A single action is registered. Size is param1 and Magnitude is param2 in Execute, so
        ' this order has to match the order they are read there.
        ____action = New action_artlayer_applyoceanripple(0)

        ' Add the named parameters
        ____param = New ElementResolverParameter("Size", IntegerType.Id, False)
        ____action.add(____param)

        ____param = New ElementResolverParameter("Magnitude", IntegerType.Id, False)
        ____action.add(____param)

        Me._actions.Add(____action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyOceanRipple"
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
            Return "photoshop.applyoceanripple"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Delegates to the shared Id so both identifier routes agree.
            Return Id()
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applyoceanripple"
        End Get
    End Property

    Public Class action_artlayer_applyoceanripple
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only when the previous result is an art layer; accessor.prev must be
            ' present.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param0 As String
            Dim param1 As String
            ' Both values stay strings, so their declared integer type is not checked before the
            ' call.
            param0 = ScriptUtils.undoubleQuotes(accessor.param1)
            param1 = ScriptUtils.undoubleQuotes(accessor.param2)

            ' Invoke method on the object
            Dim prev As Object = accessor.prev.result.Obj

            ' Late-bound on Object, so the member is resolved at run time. A failure here throws
            ' before the result is set.
            prev.ApplyOceanRipple(param0, param1)

            ' Get the converted arguments

            accessor.result = EmptyType.Result()
            ' The flag is set after the result is stored, and that stored result is returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
