' Exposes the MatteColor value of save-for-web export options to scripts, and exports it through
' MEF as an IElementResolver. InitializeMetadata registers a single action that takes no
' parameters. CanHandle checks that the preceding result is an export-options object. Execute
' reads MatteColor through late binding and wraps it as an RGB colour result, so later steps can
' act on that colour.
Imports System
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class MatteColorResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Only the action is registered; no parameters are added because Execute reads none.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim _action As New action_exportoptionssaveforweb_mattecolor(ResolverActionAttributes.None)

        _actions.Add(_action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "MatteColor"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopExportOptionsSaveForWebType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Declaring an RGB colour result lets later steps whose subject type is the colour
            ' type accept what this step returns.
            Return PhotoshopRGBColorType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.mattecolor"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "mattecolor"
        End Get
    End Property
    Public Class action_exportoptionssaveforweb_mattecolor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, PhotoshopRGBColorType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a save-for-web export-options result passes. Any other type id, such as a
            ' document, returns False.
            If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' obj is Object, so MatteColor is read at run time. If the member is missing, an
            ' exception is thrown at this line.
            Dim res As Object = obj.MatteColor

            ' The value is wrapped with PhotoshopRGBColorType, which matches ResultTypeIds and the
            ' constructor's result type.
            accessor.result = PhotoshopRGBColorType.Result(res)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
End Class
