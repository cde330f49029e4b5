' Reads the RetainHeader flag from a Photoshop raw format open options object and returns it as a
' boolean script result. The class is exported through MEF as an IElementResolver.
' InitializeMetadata registers one action: its CanHandle matches a prior result of the raw format
' open options type, and its Execute reads the flag by late binding.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' resolve <retainheader> content of RawFormatOpenOptions to BooleanType.result.result
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))>
Public Class RetainHeaderResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' There is only one action, so it is the sole candidate this resolver offers.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        'RawFormatOpenOptions.RetainHeader as PSBooleanType
        Dim action1 As New action_rawformatopenoptions_retainheader(ResolverActionAttributes.None) ' first action added needs to be the super or most general
        _actions.Add(action1) ' actions added later are usually more specific

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "RetainHeader"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A single subject id, the same type the lone action tests in CanHandle.
            Return PhotoshopRawFormatOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.retainheader"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "retainheader"
        End Get
    End Property

    ''' <summary>
    ''' RawFormatOpenOptions.retainheader
    ''' </summary>
    ''' <remarks></remarks>
    Public Class action_rawformatopenoptions_retainheader
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids here equal SubjectTypeIds and ResultTypeIds above.
            MyBase.New("rawformatopenoptions", attributes, PhotoshopRawFormatOpenOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An exact TypeId comparison on the previous step's result, which must already exist.
            If accessor.prev.result.TypeId = PhotoshopRawFormatOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' 1. RawFormatOpenOptions.retainheader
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

            ' Looked up at run time; a missing member throws out of Execute, since nothing here
            ' catches it.
            Dim rawformatopenoptions_retainheader = obj.RetainHeader

            ' Example: a RetainHeader of True becomes BooleanType.Result(True), stored on the
            ' accessor and returned.
            accessor.result = BooleanType.Result(rawformatopenoptions_retainheader)
            accessor.resolved = True

            Return (accessor.result)

        End Function

    End Class

End Class
