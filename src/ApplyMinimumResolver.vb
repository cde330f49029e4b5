' Adds an ApplyMinimum command for Photoshop art layers, exported to MEF as an IElementResolver.
' The resolver registers one action that takes a Radius parameter. The action handles an element
' only when the preceding one produced an art layer. Execute passes the first positional argument
' through ScriptUtils.undoubleQuotes, calls ApplyMinimum late-bound on that layer, and sets the
' empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyMinimumResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ____action As action_artlayer_applyminimum
        Dim ____param As ElementResolverParameter

        ' Only this one action is added. Its Radius parameter corresponds to accessor.param1 in
        ' Execute.
        ____action = New action_artlayer_applyminimum(0)

        ' Add the named parameters
        ____param = New ElementResolverParameter("Radius", DoubleType.Id, False)
        ____action.add(____param)

        Me._actions.Add(____action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyMinimum"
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
            Return "photoshop.applyminimum"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Uses the shared Id, so the static and instance identifiers are always identical.
            Return Id()
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applyminimum"
        End Get
    End Property

    Public Class action_artlayer_applyminimum
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Checks nothing but the previous result's type; the resolver, scope and context go
            ' unused.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param0 As String
            ' The Radius value is passed on as a string. Turning it into a double is left to the
            ' late-bound call.
            param0 = ScriptUtils.undoubleQuotes(accessor.param1)

            ' Invoke method on the object
            Dim prev As Object = accessor.prev.result.Obj

            ' The method is looked up at run time. A missing member or a failure inside it throws
            ' before the accessor is touched.
            prev.ApplyMinimum(param0)

            ' Get the converted arguments

            accessor.result = EmptyType.Result()
            ' Resolved becomes true only after the empty result is stored, and that result is
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
