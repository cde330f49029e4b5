' Reads the downsampling size limit from PDF save options and returns it as a double result. The
' single action accepts only a previous result whose type id is the PDF save options id. Execute
' reads DownSampleSizeLimit by late binding, wraps the value with DoubleType.Result and sets the
' resolved flag.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported to the composition container as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class DownSampleSizeLimitResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_pdfsaveoptions_downsamplesizelimit(Nothing)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "DownSampleSizeLimit"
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
            Return "photoshop.downsamplesizelimit"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "downsamplesizelimit"
        End Get
    End Property

    Public Class action_pdfsaveoptions_downsamplesizelimit
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, cyrevan.script.common.DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type id of the previous result is compared; no parameters are read.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim o As Object = accessor.prev.result.Obj
            ' Late-bound read resolved by name at run time on the wrapped options object.
            Dim p As Object = o.DownSampleSizeLimit
            ' Wrapping as a double result gives later steps a value typed to match ResultTypeIds.
            accessor.result = cyrevan.script.common.DoubleType.Result(p)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
