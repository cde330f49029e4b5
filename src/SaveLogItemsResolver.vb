' Reads the SaveLogItems setting from a preferences subject and yields it as a Photoshop-specific
' SaveLogItems type rather than a plain primitive. The resolver is exported through MEF and
' registers one action. That action's CanHandle admits only a previous result typed as
' preferences. Execute reads the property and wraps it with
' PhotoshopPsSaveLogItemsTypeType.Result. Because the result carries that type's id, the next
' element in a chain can dispatch on it as it does on any other typed result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class SaveLogItemsResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_preferences_savelogitems As ResolverActionAttributes = 0
        ' A single action, created with an attributes value of zero, is the only thing this
        ' resolver registers.
        Dim a As New action_preferences_savelogitems(action_preferences_savelogitems)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SaveLogItems"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Advertises the SaveLogItems type id, which is the same id the action passes as its
            ' result type and that Execute's wrapper produces.
            Return PhotoshopPsSaveLogItemsTypeType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.savelogitems"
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
            Return "savelogitems"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_preferences_savelogitems : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsSaveLogItemsTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any previous result whose type id differs from preferences is declined here, leaving
            ' the element to other resolvers.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim val = obj.SaveLogItems
            ' The wrapper, not the raw value, becomes accessor.result, so the type id seen by
            ' later steps is the SaveLogItems type id.
            accessor.result = PhotoshopPsSaveLogItemsTypeType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
