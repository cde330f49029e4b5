' Reads the link color from a gallery custom color options object and returns it as an RGB color
' result. InitializeMetadata registers one action. CanHandle accepts only a previous result
' carrying the gallery custom color options type id. Execute reads LinkColor through late binding
' and wraps it with PhotoshopRGBColorType.Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LinkColorResolver
    Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' One action, so SubjectTypeIds lists one subject id and ResultTypeIds one result id.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim colorOptionsAction As New action_gallerycustomcoloroptions_linkcolor(ResolverActionAttributes.None)
        _actions.Add(colorOptionsAction)
    End Sub


    Public Overrides ReadOnly Property [Name]() As String
        Get
            Return "LinkColor"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopGalleryCustomColorOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The color result type here matches the result id passed in the action constructor
            ' and the wrapper used in Execute.
            Return PhotoshopRGBColorType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.linkcolor"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property [ImageKeys]() As String
        Get
            Return "linkcolor"
        End Get
    End Property


    REM ----------------------------------------------------------------------------------------------------
    REM Actions
    REM ----------------------------------------------------------------------------------------------------

    Public Class action_gallerycustomcoloroptions_linkcolor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The action key "gallerycustomcoloroptions" mirrors the subject type it serves.
            MyBase.New("gallerycustomcoloroptions", attributes, PhotoshopGalleryCustomColorOptionsType.Id, PhotoshopRGBColorType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryCustomColorOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Execute has no assignment branch, so a step marked as setting a value still only
            ' reads LinkColor.
            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound read: the value goes to PhotoshopRGBColorType.Result as returned. A
            ' wrapped object without LinkColor throws here at run time.
            Dim result As Object = obj.LinkColor
            accessor.result = PhotoshopRGBColorType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
