' Resolves the member named Path on three different Photoshop object kinds, and the MEF Export
' registers the resolver as an IElementResolver. The application and the document each yield a
' string. Illustrator export options yield an Illustrator path type instead. Each kind has its own
' action class, and InitializeMetadata registers all three. Each CanHandle compares the previous
' result against a different type id, so at most one action matches any given previous result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PathResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registration order follows the subject ids listed in SubjectTypeIds: application, then
        ' document, then export options.
        Dim applicationAction As New action_application_path(0)
        _actions.Add(applicationAction)

        Dim documentAction As New action_document_path(0)
        _actions.Add(documentAction)

        Dim illustratorAction As New action_exportoptionsillustrator_path(0)
        _actions.Add(illustratorAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Path"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The three subject ids are joined with commas and no spaces, giving one entry per
            ' action in registration order.
            Return PhotoshopApplicationType.Id & "," & PhotoshopDocumentType.Id & "," & PhotoshopExportOptionsIllustratorType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Two result ids are listed because the same member name yields a string on two
            ' subjects and an Illustrator path type on the third.
            Return StringType.Id & "," & PhotoshopPsIllustratorPathTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.path"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "path"
        End Get
    End Property

    Public Class action_application_path
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches only an application result. A document or export-options result falls
            ' through to the other two actions.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound Path read on the application object.
            Dim res As Object = obj.Path
            ' The value is converted with CStr to match the string result type declared for this
            ' action. A value that cannot be converted throws before resolved is set.
            accessor.result = StringType.Result(CStr(res))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_document_path
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' Same conversion as the application action, applied to the document object's Path.
            Dim res As Object = obj.Path
            accessor.result = StringType.Result(CStr(res))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_exportoptionsillustrator_path
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("exportoptionsillustrator", attributes, PhotoshopExportOptionsIllustratorType.Id, PhotoshopPsIllustratorPathTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopExportOptionsIllustratorType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Export options are handled separately because their Path is not treated as text.
            Dim obj As Object = accessor.prev.result.Obj
            Dim res As Object = obj.Path
            ' The raw value is passed unconverted to the Illustrator path type wrapper, unlike the
            ' two string-returning actions above.
            accessor.result = PhotoshopPsIllustratorPathTypeType.Result(res)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
