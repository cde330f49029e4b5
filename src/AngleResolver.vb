' Exposes the Angle of Photoshop bitmap conversion options to scripts as a read-only Double. A
' single action is registered. Its CanHandle accepts only a previous result typed as bitmap
' conversion options. Its Execute reads Angle late bound from that object, wraps it with
' DoubleType.Result and then flags the accessor resolved.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class AngleResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.angle"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_bitmapconversionoptions_angle(0))
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Angle"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return _
                PhotoshopBitmapConversionOptionsType.Id
        End Get
    End Property
    ''' <summary>
    ''' Double is the only result type, matching what Execute wraps.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return _
                DoubleType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "angle"
        End Get
    End Property

    Public Class action_bitmapconversionoptions_angle
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("bitmapconversionoptions", attributes, PhotoshopBitmapConversionOptionsType.Id, DoubleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any other subject type is declined.
            If accessor.prev.result.TypeId = PhotoshopBitmapConversionOptionsType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.obj
            ' The read is late bound on an Object subject. Unlike the Anchor actions, there is no
            ' set branch, so this action only reads.
            Dim value As Object = subject.Angle
            accessor.result = DoubleType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
