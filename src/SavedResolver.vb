' Reports whether a document is in its saved state, as a Boolean element. The resolver is exported
' for MEF discovery and registers one action. CanHandle accepts only a previous result carrying
' the document type id. Execute reads the Saved property from that result's object, wraps it as a
' Boolean and marks the accessor resolved. The action reads the flag and does not save anything.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class SavedResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_document_saved As ResolverActionAttributes = 0
        ' The single action, built with an attributes value of zero, is the only one registered.
        Dim a As New action_document_saved(action_document_saved)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Saved"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.saved"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
#End Region

#Region "Actionbar"
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "saved"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_document_saved : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The arguments are the "document" key, the attributes, the document type id as the
            ' subject and the Boolean type id as the result. They match the resolver's own type-id
            ' properties.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a document-typed previous result passes. Other subjects are left for other
            ' resolvers.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim val = obj.Saved
            ' The value is read first, then wrapped. accessor.result changes only after the
            ' property has been read.
            accessor.result = BooleanType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region

End Class
