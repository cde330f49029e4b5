' Reads ColorProfileName from either of two subjects, a document or a PhotoCD open-options value,
' and always returns it as a StringType result. The resolver registers one action per subject.
' SubjectTypeIds joins both ids with a comma to advertise the pair. Each action's CanHandle tests
' for exactly one of the ids, and each Execute reads the same property name from whichever object
' came before.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The Export attribute makes the class discoverable through the IElementResolver contract.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ColorProfileNameResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The document action is added first and the PhotoCD action second, the same order as the
        ' ids in SubjectTypeIds.
        Dim action_document_colorprofilename As New action_document_colorprofilename(ResolverActionAttributes.None)
        _actions.Add(action_document_colorprofilename)
        Dim action_photocdopenoptions_colorprofilename As New action_photocdopenoptions_colorprofilename(ResolverActionAttributes.None)
        _actions.Add(action_photocdopenoptions_colorprofilename)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ColorProfileName"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Comma-joined list of every subject type for which an action exists; adding an action
            ' means extending this list too.
            Return PhotoshopDocumentType.Id & "," & PhotoshopPhotoCDOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' A single result id serves both actions, because each one wraps its value with
            ' StringType.
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.colorprofilename"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "colorprofilename"
        End Get
    End Property

    Public Class action_document_colorprofilename
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The document action declares PhotoshopDocumentType as its subject and StringType as
            ' its result.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' As an example, a preceding document result passes here, while a PhotoCD options
            ' result fails and is left to the second action.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            ' The property is read by name from whatever object the preceding result holds, so it
            ' depends on CanHandle having matched the type.
            Dim o = s.ColorProfileName
            accessor.result = StringType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Public Class action_photocdopenoptions_colorprofilename
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Same shape as the document action; only the subject key and subject id differ.
            MyBase.New("photocdopenoptions", attributes, PhotoshopPhotoCDOpenOptionsType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only PhotoCD open-options results; if the two subject ids differ, at most
            ' one action matches a given input.
            If accessor.prev.result.TypeId = PhotoshopPhotoCDOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.ColorProfileName
            ' The value is wrapped the same way as in the document action, so callers get a
            ' StringType result whichever subject it came from.
            accessor.result = StringType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
