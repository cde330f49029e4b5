' Reads the downsampling size from PDF save options and returns it as a double result. The single
' action accepts only a previous result whose type id is the PDF save options id. Execute reads
' DownSampleSize by late binding, wraps the value with DoubleType.Result and sets the resolved
' flag.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported to the composition container as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class DownSampleSizeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_pdfsaveoptions_downsamplesize(Nothing)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "DownSampleSize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The double id here matches the result id passed to the nested action's base
            ' constructor.
            Return cyrevan.script.common.DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.downsamplesize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "downsamplesize"
        End Get
    End Property

    Public Class action_pdfsaveoptions_downsamplesize
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, cyrevan.script.common.DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision rests only on the previous result's type id.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim o As Object = accessor.prev.result.Obj
            ' Late-bound read looked up by name at run time on the wrapped options object.
            Dim p As Object = o.DownSampleSize
            ' The value is wrapped as a double result and becomes both the accessor's result and
            ' the return value.
            accessor.result = cyrevan.script.common.DoubleType.Result(p)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
