' Exports a resolver that reads the EditLogItems setting from a preferences object produced by the
' previous step in a chain. Its single action accepts only a previous result typed as preferences.
' It calls EditLogItems on the underlying object by late binding and wraps the value with
' PhotoshopPsEditLogItemsTypeType. It then stores the result on the accessor and marks it
' resolved. InitializeMetadata registers that action, with no parameters, in the inherited
' _actions list.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class EditLogItemsResolver
    Inherits AbstractPhotoshopResolver

    Public class action_preferences_editlogitems
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsEditLogItemsTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only an exact preferences type id on the previous result selects this action.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim theStuff As Object = accessor.prev.result.Obj
            ' Late bound because the target is typed Object; the value is wrapped without a local
            ' conversion.
            Dim theStuff1 As Object = theStuff.EditLogItems()
            accessor.result = PhotoshopPsEditLogItemsTypeType.Result(theStuff1)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim theAction As IElementResolverAction


        ' No parameters are added, so the action takes none; attribute value 0 is passed to the
        ' constructor.
        theAction = new action_preferences_editlogitems(0)
        _actions.Add(theAction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "EditLogItems"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject and result lists each hold a single type id.
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsEditLogItemsTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.editlogitems"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "editlogitems"
        End Get
    End Property

End Class
