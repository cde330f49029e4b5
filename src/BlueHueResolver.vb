' Resolves the BlueHue setting of Photoshop camera RAW open options as an integer. Its one action
' is registered in InitializeMetadata. The action accepts a previous result only when that
' result's type id is the camera RAW open options type. It then reads BlueHue from the wrapped
' object and stores it on the accessor as an IntegerType result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class BlueHueResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()
        Dim act_camerarawopenoptions_bluehue As action_camerarawopenoptions_bluehue = New action_camerarawopenoptions_bluehue([Default])
         _actions.Add(act_camerarawopenoptions_bluehue)

    End Sub

    
    Public Overrides ReadOnly Property Name As String
        Get
            Return "BlueHue"
        End Get
    End Property

    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopCameraRAWOpenOptionsType.id
        End Get
    End Property

    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.bluehue"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "bluehue"
        End Get
    End Property


    Public Class action_camerarawopenoptions_bluehue : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' Passes the lowercase subject label, the attributes, the camera RAW subject id and
            ' the integer result id, the same pair listed in SubjectTypeIds and ResultTypeIds.
            MyBase.New("camerarawopenoptions", attributes, cyrevan.script.photoshop.PhotoshopCameraRAWOpenOptionsType.id, cyrevan.script.common.IntegerType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Reads from accessor.prev.result.Obj, so the previous step must already have produced the
        ''' subject; the returned object is the one also stored in accessor.result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.BlueHue
            accessor.result = cyrevan.script.common.IntegerType.Result(nativeResult)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
 
