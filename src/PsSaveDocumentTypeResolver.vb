' Defines a resolver that MEF discovers through its IElementResolver export. Its single action
' answers a parameterless access on a subject of PhotoshopType.Id with a Result tagged
' PhotoshopPsSaveDocumentTypeType.Id. InitializeMetadata places that action in _actions. CanHandle
' gates the action, and Execute stores the result on the accessor and marks it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class PsSaveDocumentTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The constructor passes PhotoshopType.Id and PhotoshopPsSaveDocumentTypeType.Id, the same ids
    ''' the outer class reports as SubjectTypeIds and ResultTypeIds, so change them together.
    ''' </summary>
    Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsSaveDocumentTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only an access with no parameters qualifies; any argument list makes CanHandle
            ' return False.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' This Result carries only TypeId and no value, unlike the IntegerType.Result
            ' constants that use this type as their subject.
            Dim result As New Result
            result.TypeId = PhotoshopPsSaveDocumentTypeType.Id
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Uses ResolverActionAttributes.None, where the constant resolvers use AccessConstant.
        Dim action As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsSaveDocumentType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsSaveDocumentTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so the id can be read without an instance; TypeId returns the same text.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pssavedocumenttype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pssavedocumenttype"
        End Get
    End Property

End Class
