' Reads the raw data of an XMP metadata object and returns it to the script engine as a string
' result. The class is exported through MEF as an IElementResolver, and InitializeMetadata
' registers its single action, which takes no parameters. When the previous step's result carries
' the XMP metadata type id, CanHandle accepts the step. Execute then reads RawData from that
' result's underlying object. Id and TypeId return the same key, and the subject and result type
' properties mirror the ids passed to the action constructor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop


<Export(GetType(IElementResolver))> _
Public Class RawDataResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim property_rawdata As New action_xmpmetadata_rawdata(ResolverActionAttributes.None)
        ' Only one action is registered, so this resolver serves XMP metadata subjects alone.
        Me._actions.Add(property_rawdata)
    End Sub
    Public Class action_xmpmetadata_rawdata
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("xmpmetadata", attributes, PhotoshopXMPMetadataType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopXMPMetadataType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' The read is late-bound because subject is Object. StringType.Result wraps the value
            ' with no conversion here, so the value's type depends on the object.
            Dim rv = subject.RawData
            accessor.result = StringType.Result(rv)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "RawData"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopXMPMetadataType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.rawdata"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "rawdata"
        End Get
    End Property
End Class
