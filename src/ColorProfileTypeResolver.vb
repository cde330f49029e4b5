' Lets a script read a document's ColorProfileType, returned as a PhotoshopPsColorProfileTypeType
' result. The resolver holds one action. CanHandle accepts it only when the preceding result is a
' document, and Execute then reads the property and wraps it.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' Exported under IElementResolver for discovery by composition.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ColorProfileTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_document_colorprofiletype As New action_document_colorprofiletype(ResolverActionAttributes.None)
        ' The only action added here, so documents are the only subject this resolver serves.
        _actions.Add(action_document_colorprofiletype)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ColorProfileType"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Both the metadata and the action's Execute use this wrapper id, keeping the declared
            ' and actual result types aligned.
            Return PhotoshopPsColorProfileTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' TypeId returns this shared value, so both ways of reading the id agree.
            Return "photoshop.colorprofiletype"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "colorprofiletype"
        End Get
    End Property

    Public Class action_document_colorprofiletype
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopPsColorProfileTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision rests on TypeId alone; a preceding result of any other type returns
            ' False.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            ' The property is read from the object unchecked; a non-document here would fail at
            ' this member access.
            Dim o = s.ColorProfileType
            accessor.result = PhotoshopPsColorProfileTypeType.Result(o)
            ' resolved is set only after result is assigned, so the flag never marks an accessor
            ' whose result is still unset.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
