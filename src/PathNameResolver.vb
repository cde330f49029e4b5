' Reads the PathName setting from Photoshop Illustrator export options and returns it as a plain
' string result, exported via MEF as an IElementResolver. The single action registered in
' InitializeMetadata matches when the previous result carries the Illustrator export-options type
' id. Execute fetches the property by late binding and converts it with CStr before wrapping it.
' Unlike the resolvers that keep a Photoshop-specific type, this one hands later steps an ordinary
' string.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PathNameResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_exportoptionsillustrator_pathname(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PathName"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopExportOptionsIllustratorType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pathname"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pathname"
        End Get
    End Property

    Public Class action_exportoptionsillustrator_pathname
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("exportoptionsillustrator", attributes, PhotoshopExportOptionsIllustratorType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type id of the previous result decides the match.
            If accessor.prev.result.TypeId = PhotoshopExportOptionsIllustratorType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound read on Object; a missing PathName member throws at run time.
            Dim res As Object = obj.PathName
            ' CStr converts whatever the COM property returns to String. A value that cannot be
            ' converted throws InvalidCastException before the accessor is marked resolved.
            accessor.result = StringType.Result(CStr(res))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
