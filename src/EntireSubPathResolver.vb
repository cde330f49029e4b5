' Exposes the EntireSubPath member of a Photoshop subpath-info object as a readable and writable
' script element. The single action accepts only a previous result whose TypeId is the
' subpath-info type. Its Execute branches on accessor.isSettingValue to either assign or read the
' member through late binding.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

<Export(GetType(IElementResolver))>
Public Class EntireSubPathResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Photoshop.subpathinfo.entiresubpath
        Dim action1 As New action_subpathinfo_entiresubpath(0)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "EntireSubPath"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSubPathInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result type is the generic object type, so the value that is read is wrapped
            ' without any conversion.
            Return ObjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.entiresubpath"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "entiresubpath"
        End Get
    End Property

    Public Class action_subpathinfo_entiresubpath
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("subpathinfo", attributes, PhotoshopSubPathInfoType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSubPathInfoType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' When setting, the code assigns the unwrapped AnyVal of the supplied value and then
            ' returns the previous result unchanged. The step therefore evaluates to the same
            ' subpath-info object, not to the assigned value.
            If accessor.isSettingValue Then
                Dim target As Object = accessor.prev.result.Obj
                target.EntireSubPath = accessor.value.AnyVal
                accessor.result = accessor.prev.result
                accessor.resolved = True
            Else
                Dim source As Object = accessor.prev.result.Obj
                Dim value As Object = source.EntireSubPath
                ' When getting, whatever the late-bound member returns is wrapped as an object
                ' result, with no type check or conversion.
                accessor.result = ObjectType.Result(value)
                accessor.resolved = True
            End If
            Return accessor.result
        End Function
    End Class

End Class
