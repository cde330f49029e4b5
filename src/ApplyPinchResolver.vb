' Adds an ApplyPinch command for Photoshop art layers, exported to MEF as an IElementResolver. The
' resolver registers one action with a single integer Amount parameter. When the preceding element
' produced an art layer, Execute passes the first positional argument through
' ScriptUtils.undoubleQuotes. It then calls ApplyPinch late-bound on that layer and sets the empty
' result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyPinchResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ____action As action_artlayer_applypinch
        Dim ____param As ElementResolverParameter

        ' Exactly one action is registered. Its Amount parameter is read back as accessor.param1.
        ____action = New action_artlayer_applypinch(0)

        ' Add the named parameters
        ____param = New ElementResolverParameter("Amount", IntegerType.Id, False)
        ____action.add(____param)

        Me._actions.Add(____action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyPinch"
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
            Return "photoshop.applypinch"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Uses the shared Id so the type-level and instance identifiers are the same string.
            Return Id()
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applypinch"
        End Get
    End Property

    Public Class action_artlayer_applypinch
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The check rests on the previous result's TypeId alone; that previous element must
            ' exist.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param0 As String
            ' Amount is declared as an integer but is passed on as a string. No conversion happens
            ' at this point.
            param0 = ScriptUtils.undoubleQuotes(accessor.param1)

            ' Invoke method on the object
            Dim prev As Object = accessor.prev.result.Obj

            ' Bound at run time. A missing method or a failure inside it throws before the
            ' accessor changes.
            prev.ApplyPinch(param0)

            ' Get the converted arguments

            accessor.result = EmptyType.Result()
            ' The result is stored first, then flagged as resolved and returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
