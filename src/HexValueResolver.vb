' Exposes the HexValue of an RGB color as a string script element, through one nested action. The
' action accepts only when the previous element's result carries the RGB color type id. It then
' reads HexValue from that result's object, converts it with CStr, wraps it with StringType.Result
' and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HexValueResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        Dim rgbcolor As New action_rgbcolor_hexvalue(0)

        _actions.Add(rgbcolor)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HexValue"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopRGBColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String

        Get
            ' String result id, matching the StringType.Id the action passes to its base and the
            ' StringType.Result used in Execute.
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.hexvalue"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "hexvalue"
        End Get
    End Property


    Public Class action_rgbcolor_hexvalue
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("rgbcolor", attributes, PhotoshopRGBColorType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Returns True only for an RGB color subject. The id must match the one given to
            ' MyBase.New above.
            If accessor.prev.result.TypeId = PhotoshopRGBColorType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.HexValue
' CStr converts the HexValue property to a String before StringType.Result. The text is stored as
' read, with no formatting applied here.
accessor.result = StringType.Result(CStr(___res))
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
