' Adds an ApplyMedianNoise command for Photoshop art layers, which MEF finds through the
' IElementResolver export. The resolver describes the command with one Radius parameter. Its
' nested action runs when the preceding element produced an art layer. Execute passes the single
' argument through ScriptUtils.undoubleQuotes, calls ApplyMedianNoise on the layer through late
' binding, and stores the empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyMedianNoiseResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ____action As action_artlayer_applymediannoise
        Dim ____param As ElementResolverParameter

        ' A single action with one parameter. Execute reads that parameter positionally as
        ' accessor.param1.
        ____action = New action_artlayer_applymediannoise(0)

        ' Add the named parameters
        ____param = New ElementResolverParameter("Radius", DoubleType.Id, False)
        ____action.add(____param)

        Me._actions.Add(____action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyMedianNoise"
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
            Return "photoshop.applymediannoise"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Delegates to the shared Id so the static and instance identifiers cannot drift
            ' apart.
            Return Id()
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applymediannoise"
        End Get
    End Property

    Public Class action_artlayer_applymediannoise
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision rests only on the TypeId of accessor.prev.result. That previous element
            ' and its result must exist.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param0 As String
            ' The value remains text even though Radius is declared as a double; no conversion
            ' happens here.
            param0 = ScriptUtils.undoubleQuotes(accessor.param1)

            ' Invoke method on the object
            Dim prev As Object = accessor.prev.result.Obj

            ' This call is resolved on the Object at run time. If it throws, the accessor's result
            ' and resolved flag are left unchanged.
            prev.ApplyMedianNoise(param0)

            ' Get the converted arguments

            accessor.result = EmptyType.Result()
            ' The stored result is marked resolved and returned unchanged.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
