' Exposes the City value of a Photoshop document-info object as a string script element. The
' MEF-exported resolver registers one action with no parameters. CanHandle accepts the action only
' when the preceding element produced a PhotoshopDocumentInfoType result. Execute reads City from
' that result's object through late binding, converts it with CStr and stores it on the accessor
' as a StringType result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class CityResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' With no parameters declared, the action is registered directly.
        Dim docinfo_city As action_documentinfo_city = new action_documentinfo_city(ResolverActionAttributes.None) 
        _actions.Add(docinfo_city)

    End Sub

    Public Overrides ReadOnly Property Name As String 
        Get
            Return "City"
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

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.city"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "city"
        End Get
    End Property

    Public Class action_documentinfo_city 
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' The check compares only the previous result's type id, and Execute relies on it when
            ' it treats that result's Obj as the document-info object.
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            Else
                Return False
            End If 
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim documentinfo As Object = accessor.prev.result.Obj
            ' documentinfo is typed Object, so City is looked up at run time.
            Dim city As Object = documentinfo.City
            ' CStr converts the late-bound value to a String before it is wrapped as a StringType
            ' result, and the same result is both stored and returned.
            accessor.result = StringType.Result(CStr(city))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
