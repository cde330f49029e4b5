' Exposes the Category value of a Photoshop document-info object as a string script element. The
' resolver is exported through MEF as an IElementResolver. InitializeMetadata registers one nested
' action. Its CanHandle accepts a call only when the preceding element in the chain produced a
' PhotoshopDocumentInfoType result, and its Execute reads Category from that result's object and
' stores the string on the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class CategoryResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' The action declares no parameters, so it goes into _actions with nothing added to it
        ' first.
        Dim docinfo_category As action_documentinfo_category = new action_documentinfo_category(ResolverActionAttributes.None) 
        _actions.Add(docinfo_category)

    End Sub

    Public Overrides ReadOnly Property Name As String 
        Get
            Return "Category"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String 
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String 
        Get
            Return StringType.Id
        End Get
    End Property

    ''' <summary>
    ''' The shared Id gives other code this resolver's type key without an instance, and TypeId
    ''' returns the same value.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.category"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "category"
        End Get
    End Property

    Public Class action_documentinfo_category 
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' Only the type id of the previous result is compared; the result's object is not
            ' inspected until Execute.
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            Else
                Return False
            End If 
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim documentinfo As Object = accessor.prev.result.Obj
            ' documentinfo is typed Object, so Category is a late-bound member lookup made at run
            ' time, and a missing member fails only when Execute runs.
            Dim category As Object = documentinfo.Category
            ' CStr turns the late-bound value into a String before it is wrapped as a StringType
            ' result.
            accessor.result = StringType.Result(CStr(category))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
