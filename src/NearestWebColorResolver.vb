' Exposes a solid colour's NearestWebColor as a read-only value of the RGB colour type. The
' exported resolver carries the name, id and type metadata. InitializeMetadata registers its
' single nested action. That action accepts a chain step only when the previous result has the
' solid colour type id, then wraps the object's NearestWebColor with PhotoshopRGBColorType.Result
' and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class NearestWebColorResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_solidcolor_nearestwebcolor
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The input and output ids here match SubjectTypeIds and ResultTypeIds below.
            MyBase.New("solidcolor", attributes, PhotoshopSolidColorType.Id, PhotoshopRGBColorType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Matching uses the type id alone, and the colour value itself is never inspected.
            If accessor.prev.result.TypeId = PhotoshopSolidColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' There is no assignment branch, so a set request still just reads NearestWebColor and
            ' returns it.
            Dim obj = accessor.prev.result.Obj
            Dim r = obj.NearestWebColor
            accessor.result = PhotoshopRGBColorType.Result(r)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String

        Get
            Return "NearestWebColor"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String

        Get
            ' A single subject id, so this action is the only one the resolver registers.
            Return PhotoshopSolidColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String

        Get
            Return PhotoshopRGBColorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.nearestwebcolor"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "nearestwebcolor"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()

        Dim a_solidcolor_nearestwebcolor As New action_solidcolor_nearestwebcolor(Nothing)
        _actions.Add(a_solidcolor_nearestwebcolor)
    End Sub
End Class
