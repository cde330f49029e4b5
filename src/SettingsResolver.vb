' Provides a "Settings" step that reads the settings value from the Camera RAW open options
' produced by the previous step. The single action accepts only a previous result of the Camera
' RAW open options type. Execute fetches Settings through late binding and wraps it as a
' PsCameraRAWSettingsType result, which replaces the options object for the next step.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition


''' <summary>
''' Exported under IElementResolver so a MEF container can discover it with the other resolvers.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class SettingsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        
	
        Dim camerarawopenoptions_settings As New action_camerarawopenoptions_settings(ResolverActionAttributes.None)
            
	_actions.Add(camerarawopenoptions_settings)
    
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Settings"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopCameraRAWOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsCameraRAWSettingsTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.settings"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "settings"
        End Get
    End Property
    
    Public Class action_camerarawopenoptions_settings
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result type ids match the resolver's SubjectTypeIds and
            ' ResultTypeIds, so keep the two in step whenever either changes.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, PhotoshopPsCameraRAWSettingsTypeType.Id)
            
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                            ByVal scope As Scope, _
                                            ByVal context As ElementContext, _
                                            ByVal accessor As ElementAccessor) _
                                            As Boolean
            ' Uses exact TypeId equality; any other type, including the settings value itself,
            ' returns False.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, _
                                        ByVal scope As common.Scope, _
                                        ByVal context As common.ElementContext, _
                                        ByVal accessor As common.ElementAccessor) _
                                        As Object

            Dim o As Object = accessor.prev.result.Obj

            ' Settings is read from o through Visual Basic late binding, so a missing member fails
            ' only at run time, with a MissingMemberException.
            Dim settings = o.Settings
            ' The wrapped settings value replaces the open options as this step's result, so the
            ' following step works on the settings.
            accessor.result = PhotoshopPsCameraRAWSettingsTypeType.Result(settings)
            
            accessor.resolved = True
            
            Return accessor.result
        End Function
    End Class
End Class
