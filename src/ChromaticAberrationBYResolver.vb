' Reads ChromaticAberrationBY from a Photoshop camera-RAW open-options object and returns it as an
' integer script value. The MEF-exported resolver registers one action with no parameters.
' CanHandle accepts the action only after an element that produced a
' PhotoshopCameraRAWOpenOptionsType result. Execute reads the property from that result's object
' through late binding and stores the IntegerType-wrapped value on the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ChromaticAberrationBYResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' No parameters are added, so the action is registered as soon as it is built.
        Dim camerarawopenoptions_chromaticaberrationby As action_camerarawopenoptions_chromaticaberrationby = new action_camerarawopenoptions_chromaticaberrationby(ResolverActionAttributes.None) 
        _actions.Add(camerarawopenoptions_chromaticaberrationby)

    End Sub

    Public Overrides ReadOnly Property Name As String 
        Get
            Return "ChromaticAberrationBY"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String 
        Get
            Return PhotoshopCameraRAWOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String 
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.chromaticaberrationby"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "chromaticaberrationby"
        End Get
    End Property

    Public Class action_camerarawopenoptions_chromaticaberrationby 
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor repeats the subject and result ids the resolver reports in
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' The match is on the previous result's type id alone, and Execute relies on it to
            ' treat that result's Obj as the open-options object.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            Else
                Return False
            End If 
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim camerarawopenoptions As Object = accessor.prev.result.Obj
            ' The property is resolved at run time on an Object, so a misspelled or absent member
            ' surfaces only as an exception from Execute.
            Dim chromaticaberrationby As Object = camerarawopenoptions.ChromaticAberrationBY
            accessor.result = IntegerType.Result(chromaticaberrationby)
            ' resolved is set after result, so an exception in the read leaves the accessor
            ' unresolved.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
