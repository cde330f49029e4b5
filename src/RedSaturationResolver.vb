' Reads the red saturation setting from a camera raw open options object and returns it to scripts
' as an integer result. The class is exported through MEF as an IElementResolver, and
' InitializeMetadata registers its single action, which takes no parameters. CanHandle accepts a
' step only when the previous result has the camera raw open options type id. Execute then reads
' RedSaturation from that result's object, wraps it and marks the accessor resolved. TypeId
' returns the shared Id.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop


<Export(GetType(IElementResolver))> _
Public Class RedSaturationResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim property_redsaturation As New action_camerarawopenoptions_redsaturation(ResolverActionAttributes.None)
        Me._actions.Add(property_redsaturation)
    End Sub
    Public Class action_camerarawopenoptions_redsaturation
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' This shares its subject type with the red hue resolver. The two are told apart by
            ' their own Id and Name, not by subject type.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' The read is late-bound through Object, and the value goes to IntegerType.Result
            ' unchanged.
            Dim rv = subject.RedSaturation
            accessor.result = IntegerType.Result(rv)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "RedSaturation"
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

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.redsaturation"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "redsaturation"
        End Get
    End Property
End Class
