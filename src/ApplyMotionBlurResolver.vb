' Adds an ApplyMotionBlur command for Photoshop art layers, exported to MEF as an
' IElementResolver. InitializeMetadata declares Angle and then Radius on a single action. That
' action accepts an element whose preceding result is an art layer. Execute passes two positional
' arguments through ScriptUtils.undoubleQuotes and calls ApplyMotionBlur late-bound with them in
' that order. Every successful call ends with the empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyMotionBlurResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ____action As action_artlayer_applymotionblur
        Dim ____param As ElementResolverParameter

        ' One action is registered. Angle is added first and Radius second, matching param1 and
        ' param2 in Execute, so swapping the two here alone would send the angle in as the radius.
        ____action = New action_artlayer_applymotionblur(0)

        ' Add the named parameters
        ____param = New ElementResolverParameter("Angle", IntegerType.Id, False)
        ____action.add(____param)

        ____param = New ElementResolverParameter("Radius", DoubleType.Id, False)
        ____action.add(____param)

        Me._actions.Add(____action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ApplyMotionBlur"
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
            Return "photoshop.applymotionblur"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id so the instance and type identifiers match.
            Return Id()
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "applymotionblur"
        End Get
    End Property

    Public Class action_artlayer_applymotionblur
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's type decides; accessor.prev and its result must be set.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim param0 As String
            Dim param1 As String
            ' The first argument is the angle and the second the radius, both kept as strings.
            ' Their declared Integer and Double types are not enforced here.
            param0 = ScriptUtils.undoubleQuotes(accessor.param1)
            param1 = ScriptUtils.undoubleQuotes(accessor.param2)

            ' Invoke method on the object
            Dim prev As Object = accessor.prev.result.Obj

            ' This is a late-bound call on the layer object. If it fails, accessor.result and
            ' resolved keep their earlier values.
            prev.ApplyMotionBlur(param0, param1)

            ' Get the converted arguments

            accessor.result = EmptyType.Result()
            ' The result is stored before the flag, and the same result is returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
