' Reads the SaveLogItemsFile value from a preferences subject and yields it as a string element.
' MEF picks the resolver up through its IElementResolver export. InitializeMetadata adds exactly
' one action, which handles input only when the preceding result carries the preferences type id.
' Execute pulls the property from that result's object, wraps it with StringType.Result, marks the
' accessor resolved and returns the wrapped result. The type ids in SubjectTypeIds and
' ResultTypeIds match those given to the action's constructor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class SaveLogItemsFileResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_preferences_savelogitemsfile As ResolverActionAttributes = 0
        ' The zero attributes value is passed straight to the action's constructor, and the action
        ' is the resolver's only entry in _actions.
        Dim a As New action_preferences_savelogitemsfile(action_preferences_savelogitemsfile)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SaveLogItemsFile"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.savelogitemsfile"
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
            Return "savelogitemsfile"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_preferences_savelogitemsfile : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The arguments are a "preferences" key, the attributes, the accepted subject type id
            ' and the produced result type id. They mirror SubjectTypeIds and ResultTypeIds above.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Compares only the type id of accessor.prev.result, so Execute can assume the object
            ' it reads belongs to the preferences type.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim val = obj.SaveLogItemsFile
            ' StringType.Result tags the raw property value with the string type id, so later
            ' elements see a string result.
            accessor.result = StringType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
