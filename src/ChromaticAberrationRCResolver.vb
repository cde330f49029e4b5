' Reads ChromaticAberrationRC from a Photoshop camera-RAW open-options object and returns it as an
' integer script value. One action with no parameters is registered through the MEF-exported
' resolver. CanHandle gates the action on the previous element having produced a
' PhotoshopCameraRAWOpenOptionsType result. Execute reads the property from that result's object
' and stores the wrapped value on the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ChromaticAberrationRCResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' The action has no parameters, so nothing is added to it before it joins _actions.
        Dim camerarawopenoptions_chromaticaberrationrc As action_camerarawopenoptions_chromaticaberrationrc = new action_camerarawopenoptions_chromaticaberrationrc(ResolverActionAttributes.None) 
        _actions.Add(camerarawopenoptions_chromaticaberrationrc)

    End Sub

    Public Overrides ReadOnly Property Name As String 
        Get
            Return "ChromaticAberrationRC"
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
            Return "photoshop.chromaticaberrationrc"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "chromaticaberrationrc"
        End Get
    End Property

    Public Class action_camerarawopenoptions_chromaticaberrationrc 
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids given here match the resolver's SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' Only the previous result's type id decides whether this action applies.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            Else
                Return False
            End If 
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim camerarawopenoptions As Object = accessor.prev.result.Obj
            ' This is a late-bound property read on an Object. The value passes uncoverted into
            ' IntegerType.Result.
            Dim chromaticaberrationrc As Object = camerarawopenoptions.ChromaticAberrationRC
            accessor.result = IntegerType.Result(chromaticaberrationrc)
            ' resolved is set only after result has been assigned, so a failed read leaves the
            ' accessor unresolved.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
