' Reads the application's ForegroundColor and returns it as a solid-color result. The one
' registered action accepts only a previous result typed as the Photoshop application. Its Execute
' fetches the property by late binding, wraps it, marks the accessor resolved and returns the
' wrapped value.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
    Public Class ForegroundColorResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()

        Dim applicationAction = New action_application_foregroundcolor(Nothing)
        _actions.Add(applicationAction)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ForegroundColor"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A single id, so String.Join returns the application type id alone, with no
            ' separator.
            Return String.Join(",", {PhotoshopApplicationType.Id})
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return String.Join(",", {PhotoshopSolidColorType.Id})
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.foregroundcolor"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "foregroundcolor"
        End Get
    End Property

    Public Class action_application_foregroundcolor
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopSolidColorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The string comparison against the application id decides applicability; any other
            ' previous type returns False.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim prevObj As Object = accessor.prev.result.Obj
            ' prevObj is Object, so ForegroundColor is resolved at run time. The returned color
            ' object is wrapped by PhotoshopSolidColorType.Result without conversion here.
            Dim psObj = prevObj.ForegroundColor
            accessor.result = PhotoshopSolidColorType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
