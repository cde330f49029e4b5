' Reads the downsampling setting from PDF save options and returns it as a resample-type result.
' The single action accepts only a previous result whose type id is the PDF save options id.
' Execute reads DownSample by late binding, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported to the composition container as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class DownSampleResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_pdfsaveoptions_downsample(Nothing)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "DownSample"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Matches the result id given to the nested action's base constructor.
            Return PhotoshopPsPDFResampleTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.downsample"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "downsample"
        End Get
    End Property

    Public Class action_pdfsaveoptions_downsample
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, PhotoshopPsPDFResampleTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's type id decides whether this action runs.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim o As Object = accessor.prev.result.Obj
            ' Late-bound read: the member is looked up by name at run time, so a missing member
            ' fails only when this line executes.
            Dim p As Object = o.DownSample
            ' The raw value is wrapped so later steps can match on the resample type id.
            accessor.result = PhotoshopPsPDFResampleTypeType.Result(p)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
