' Exposes a SupplementalCategories element that reads that member from Photoshop document info
' produced by the preceding step and returns it as a generic object result. InitializeMetadata
' registers one nested action. CanHandle accepts only a document-info previous result, and Execute
' reads, wraps and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' MEF Export lets composition discover this resolver as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class SupplementalCategoriesResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_documentinfo_supplementalcategories = _
            New action_documentinfo_supplementalcategories(ResolverActionAttributes.None)
        _actions.Add(action_documentinfo_supplementalcategories)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SupplementalCategories"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    ''' <summary>
    ''' Declared as the generic object type, so the value is handed on with no conversion to a
    ''' specific script type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return ObjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.supplementalcategories"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "supplementalcategories"
        End Get
    End Property

    Public Class action_documentinfo_supplementalcategories
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids here must match SubjectTypeIds and ResultTypeIds of the
            ' outer class.
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' accessor.prev must be set; otherwise reading its result throws before the type
            ' check.
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim o = subject.SupplementalCategories
            accessor.result = ObjectType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
