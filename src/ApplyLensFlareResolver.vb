' Exposes a lens-flare command for Photoshop art layers to the script engine. MEF discovers the
' class through its IElementResolver export, and it publishes the command's name, identifiers and
' three named parameters. The nested action does the work: CanHandle accepts an element whose
' preceding result is an art layer. Execute then passes the three positional arguments through
' ScriptUtils.undoubleQuotes and calls ApplyLensFlare on the layer object through late binding.
' The result is always the empty type, so nothing further can chain off this call.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyLensFlareResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ____action As action_artlayer_applylensflare
        Dim ____param As ElementResolverParameter

        ' Exactly one action is registered. Execute reads accessor.param1 to param3 by position,
        ' so the parameters added below must stay in that same order.
        ____action = New action_artlayer_applylensflare(0)

        ' Add the named parameters
        ____param = New ElementResolverParameter("Brightness", IntegerType.Id, False)
        ____action.add(____param)

        ____param = New ElementResolverParameter(" FlareCenter", ObjectType.Id, False)
        ____action.add(____param)

        ____param = New ElementResolverParameter("LensType", PhotoshopPsLensTypeType.Id, False)
        ____action.add(____param)

        Me._actions.Add(____action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyLensFlare"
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
            Return "photoshop.applylensflare"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so looking up the type and looking up an instance give the
            ' same identifier.
            Return Id()
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applylensflare"
        End Get
    End Property

    Public Class action_artlayer_applylensflare
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type of the previous element's result is checked. The resolver, scope and
            ' context are ignored, and accessor.prev and its result must already be set.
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
            ' The values stay strings; nothing here converts them to the Integer or lens-type
            ' parameters that InitializeMetadata declared.
            param0 = ScriptUtils.undoubleQuotes(accessor.param1)
            param1 = ScriptUtils.undoubleQuotes(accessor.param2)
            param2 = ScriptUtils.undoubleQuotes(accessor.param3)

            ' Invoke method on the object
            Dim prev As Object = accessor.prev.result.Obj

            ' The method is bound at run time on an Object. If the layer lacks it or it throws,
            ' accessor.result and resolved keep their earlier values.
            prev.ApplyLensFlare(param0, param1, param2)

            ' Get the converted arguments

            accessor.result = EmptyType.Result()
            ' Resolved is flagged only after the result is stored, and that same stored value is
            ' what the caller gets back.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
