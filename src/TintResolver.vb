''' <summary>
''' Returns the Tint integer of camera RAW open options, and MEF exports it as an IElementResolver.
''' InitializeMetadata registers one nested action. That action checks that the previous step's
''' result has the camera-RAW-open-options type id. It then reads Tint, wraps it as an integer
''' result, stores it on the accessor and flags it resolved.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class TintResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the only action, which serves camera RAW open options.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'method public int getTint()
        Dim action As action_camerarawopenoptions_tint = New action_camerarawopenoptions_tint(0)
        _actions.Add(action)

    End Sub

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "Tint"
        End Get

    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String

        Get
            Return PhotoshopCameraRAWOpenOptionsType.Id
        End Get

    End Property

    ''' <summary>
    ''' IntegerType id, since the action wraps Tint with the common integer type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String

        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get

    End Property

    Public Shared ReadOnly Property Id As String

        Get
            Return "photoshop.tint"
        End Get

    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "tint"
        End Get

    End Property
    Public Class action_camerarawopenoptions_tint
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Gives True only for a previous result whose type id is the camera-RAW-open-options id.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Reads Tint from the subject that CanHandle accepted; the wrapped integer becomes both
        ''' the accessor's result and the return value.
        ''' </summary>
        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.Tint

            accessor.result = cyrevan.script.common.IntegerType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
