Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported through MEF. It reads the exposure value of camera raw open options as a Double.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class ExposureResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' InitializeMetadata adds one action to the inherited _actions list, created with
        ' ResolverActionAttributes.None.
        Dim ACTION_camerarawopenoptions_exposure As New action_camerarawopenoptions_exposure(ResolverActionAttributes.None)
        _actions.Add(ACTION_camerarawopenoptions_exposure)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Exposure"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopCameraRAWOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    ''' <summary>
    ''' Id is Shared, so other code can read the identifier without an instance. TypeId below
    ''' returns this same value, so the two cannot drift apart.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.exposure"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' This is the lower-case form of Name, with no "photoshop." prefix as in Id.
            Return "exposure"
        End Get
    End Property

    Public Class action_camerarawopenoptions_exposure
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result type ids passed here repeat the outer resolver's
            ' SubjectTypeIds and ResultTypeIds. Changing only one side would leave the resolver
            ' and its action declaring different types.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, DoubleType.Id)
        End Sub

        ''' <summary>
        ''' accessor.prev and its result are used without a check, so this step needs an earlier
        ''' step that has already produced a result.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches only when the previous step yielded camera raw open options.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Under late binding, an object with no Exposure member throws MissingMemberException
            ' here when the step runs.
            Dim camerarawopenoptions = accessor.prev.result.Obj
            ' Read late-bound each time the step runs. Any numeric conversion is left to
            ' DoubleType.Result.
            Dim _exposure As Object = camerarawopenoptions.Exposure
            accessor.result = DoubleType.Result(_exposure)
            ' The result is stored on the accessor before resolved is set, and the same object is
            ' returned. A caller reading the accessor and one using the return value therefore see
            ' one value.
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class
End Class
