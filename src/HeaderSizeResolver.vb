' Exposes HeaderSize of raw format open options as an integer script element. One nested action is
' registered. It accepts only when the previous element's result carries the raw format open
' options type id. It then reads HeaderSize from that result's object, wraps it with
' IntegerType.Result and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HeaderSizeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        Dim rawformatopenoptions As New action_rawformatopenoptions_headersize(0)

        _actions.Add(rawformatopenoptions)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HeaderSize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopRawFormatOpenOptionsType.Id
        End Get
    End Property

    ''' <summary>
    ''' Integer, to match the IntegerType.Id the action passes to its base and the
    ''' IntegerType.Result used in Execute. These three must change together.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String

        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.headersize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "headersize"
        End Get
    End Property


    Public Class action_rawformatopenoptions_headersize
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("rawformatopenoptions", attributes, PhotoshopRawFormatOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The subject id tested here must equal the one given to MyBase.New; otherwise the
            ' action would accept a type other than the one it is registered for.
            If accessor.prev.result.TypeId = PhotoshopRawFormatOpenOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.HeaderSize
' The property value goes to IntegerType.Result as read, with no explicit conversion in this
' method.
accessor.result = IntegerType.Result(___res)
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
