' Resolves BackgroundColor for two different subject types, each with its own result type. MEF
' exports the class as an IElementResolver. InitializeMetadata registers two nested actions, and
' on each element every action's CanHandle checks the previous result's type ID. The application
' action wraps the color as a solid color, and the gallery custom color options action wraps it as
' an RGB color. Both read the property by late binding and mark the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class BackgroundColorResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "BackgroundColor"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Subject IDs are joined with commas, one for each action. For an application subject,
            ' the first action applies and yields a solid color. For a gallery custom color
            ' options subject, the second action applies and yields an RGB color.
            Return PhotoshopApplicationType.Id + "," + PhotoshopGalleryCustomColorOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result IDs follow the same order as the subject IDs, so the first subject type
            ' pairs with the first result type.
            Return PhotoshopSolidColorType.Id + "," + PhotoshopRGBColorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.backgroundcolor"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "backgroundcolor"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_application_backgroundcolor(0)
        _actions.Add(action1)

        ' The two actions' CanHandle checks test different type IDs, so for any given subject at
        ' most one of them accepts it.
        Dim action2 As New action_gallerycustomcoloroptions_backgroundcolor(0)
        _actions.Add(action2)
    End Sub

    Class action_application_backgroundcolor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopSolidColorType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, _
                                            ByVal accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' Same property name as in the gallery action, but the value is wrapped as a solid
            ' color because the subject here is the application.
            Dim val = subject.BackgroundColor
            accessor.result = PhotoshopSolidColorType.Result(val)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

    Class action_gallerycustomcoloroptions_backgroundcolor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerycustomcoloroptions", attributes, PhotoshopGalleryCustomColorOptionsType.Id, PhotoshopRGBColorType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, _
                                            ByVal accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryCustomColorOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' The same BackgroundColor member is read here, but the value is wrapped as an RGB
            ' color to match this action's declared result type.
            Dim val = subject.BackgroundColor
            accessor.result = PhotoshopRGBColorType.Result(val)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class
