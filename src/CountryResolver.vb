' Supplies the script engine's country lookup for Photoshop document info and returns a string.
' The class is exported through MEF as an IElementResolver and registers a single nested action.
' That action's CanHandle accepts an accessor only when the previous accessor's result carries
' PhotoshopDocumentInfoType.Id. Its Execute reads the Country property of that result's object,
' converts it with CStr, stores it as a StringType result and marks the accessor resolved.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class CountryResolver : Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_documentinfo_country As New action_documentinfo_country(0)
        _actions.Add(action_documentinfo_country)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Country"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' There is only one subject type, so no comma-joined list is needed here.
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.country"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "country"
        End Get
    End Property


#Region "Actions"

    ''' <summary>
    ''' photoshop.country(documentinfo)
    ''' </summary>
    Public Class action_documentinfo_country
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Country is read as a property, without parentheses, unlike the Count() calls in the
        ''' count resolver, and CStr turns the value into a String before it is wrapped.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim inst = accessor.prev.result.Obj
            Dim obj = inst.Country
            accessor.result = StringType.Result(CStr(obj))
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

#End Region

End Class
