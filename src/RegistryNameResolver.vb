' Reads the registry name from a PDF save options object and returns it to scripts as a string
' result. The class is exported through MEF under IElementResolver, and InitializeMetadata
' registers a single action with no parameters. CanHandle accepts a step only when the previous
' result has the PDF save options type id. Execute then reads RegistryName from that result's
' object, wraps it with StringType.Result and marks the accessor resolved. Id and TypeId share one
' key.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop


<Export(GetType(IElementResolver))> _
Public Class RegistryNameResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim property_registryname As New action_pdfsaveoptions_registryname(ResolverActionAttributes.None)
        Me._actions.Add(property_registryname)
    End Sub
    Public Class action_pdfsaveoptions_registryname
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            ' Any result type other than PDF save options makes this action decline the step.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' The read is late-bound because subject is Object, and the value is wrapped as
            ' returned.
            Dim rv = subject.RegistryName
            accessor.result = StringType.Result(rv)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "RegistryName"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.registryname"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "registryname"
        End Get
    End Property
End Class
