' Reads the Reverse flag of a Photoshop DICOM open options object and returns it as a boolean
' script result. The class is exported through MEF as an IElementResolver and registers one
' action. Its CanHandle accepts only a prior result typed as DICOM open options. Its Execute reads
' Reverse by late binding, wraps it with BooleanType and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' resolve <reverse> content of DICOMOpenOptions to BooleanType.result.result
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))>
Public Class ReverseResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        'DICOMOpenOptions.Reverse as PSBooleanType
        Dim action1 As New action_dicomopenoptions_reverse(ResolverActionAttributes.None) ' first action added needs to be the super or most general
        _actions.Add(action1) ' actions added later are usually more specific

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Reverse"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A single subject id and a single result id, each matching the ids passed to the
            ' action's constructor below.
            Return PhotoshopDICOMOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.reverse"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "reverse"
        End Get
    End Property

    ''' <summary>
    ''' DICOMOpenOptions.Reverse
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_dicomopenoptions_reverse
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The attributes value, None here, is passed through unchanged from
            ' InitializeMetadata.
            MyBase.New("dicomopenoptions", attributes, PhotoshopDICOMOpenOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matching needs accessor.prev and its result to be present; only an exact DICOM open
            ' options TypeId passes.
            If accessor.prev.result.TypeId = PhotoshopDICOMOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. DICOMOpenOptions.Reverse
        ''' result is result
        ''' </summary>
        ''' <param name="resolver"></param>
        ''' <param name="scope"></param>
        ''' <param name="context"></param>
        ''' <param name="accessor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj

            ' A late-bound read; an object without a Reverse member throws here, and nothing
            ' catches it.
            Dim DICOMOpenOptions_Reverse = obj.Reverse

            ' Example: a Reverse that reads False yields BooleanType.Result(False) on the
            ' accessor.
            accessor.result = BooleanType.Result(DICOMOpenOptions_Reverse)
            ' Resolved is set only after a successful read and wrap.
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class


End Class
