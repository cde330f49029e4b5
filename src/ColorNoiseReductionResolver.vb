' Lets a script step from a camera-raw open-options value to its ColorNoiseReduction setting,
' returned as an integer result. The outer class supplies the descriptive metadata and registers
' one nested action in _actions. The action does the work in two calls: CanHandle checks the
' TypeId of the preceding result, then Execute reads the property and wraps it. Execute does no
' type check of its own, so it relies on CanHandle having accepted the accessor first.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The Export attribute publishes the class under the IElementResolver contract, so a composition
''' container can find it without explicit registration.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ColorNoiseReductionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' ResolverActionAttributes.None adds no extra flags; this is the only action added here.
        Dim action_camerarawopenoptions_colornoisereduction As New action_camerarawopenoptions_colornoisereduction(ResolverActionAttributes.None)
        _actions.Add(action_camerarawopenoptions_colornoisereduction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ColorNoiseReduction"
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

    ''' <summary>
    ''' Shared, so the id can be read without an instance; TypeId returns the same string, so static
    ''' and instance lookups agree.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.colornoisereduction"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "colornoisereduction"
        End Get
    End Property

    Public Class action_camerarawopenoptions_colornoisereduction
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The two type ids passed here repeat what the resolver advertises in SubjectTypeIds
            ' and ResultTypeIds.
            MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the TypeId of the preceding result decides the match; the wrapped object itself
            ' is not inspected.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.ColorNoiseReduction
            ' The property value is wrapped by IntegerType.Result, so the next step gets a typed
            ' result rather than the bare value; resolved then marks the accessor as done, and the
            ' same object is returned.
            accessor.result = IntegerType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
