' Adds an ApplyMaximum command for Photoshop art layers, discovered through MEF as an
' IElementResolver. InitializeMetadata registers one action with a single Radius parameter. When
' the preceding element produced an art layer, the action runs its Execute. It passes the first
' positional argument through ScriptUtils.undoubleQuotes and calls ApplyMaximum late-bound on the
' layer, then records the empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyMaximumResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ____action As action_artlayer_applymaximum
        Dim ____param As ElementResolverParameter

        ' One action, tied to the art layer subject and the empty result type. Its lone parameter
        ' is read back as accessor.param1.
        ____action = New action_artlayer_applymaximum(0)

        ' Add the named parameters
        ____param = New ElementResolverParameter("Radius", DoubleType.Id, False)
        ____action.add(____param)

        Me._actions.Add(____action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyMaximum"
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
            Return "photoshop.applymaximum"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Shares the static Id so both routes to the identifier agree.
            Return Id()
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applymaximum"
        End Get
    End Property

    Public Class action_artlayer_applymaximum
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts the element only when the previous result is an art layer; all other
            ' arguments are unused.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param0 As String
            ' Radius is declared as a double but is handed on as a string. Any numeric conversion
            ' is left to the late-bound call.
            param0 = ScriptUtils.undoubleQuotes(accessor.param1)

            ' Invoke method on the object
            Dim prev As Object = accessor.prev.result.Obj

            ' Late binding: a missing method or a failure inside it throws before the accessor is
            ' updated.
            prev.ApplyMaximum(param0)

            ' Get the converted arguments

            accessor.result = EmptyType.Result()
            ' Resolved is set after the result, and that result is also the return value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
