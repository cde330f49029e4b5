' Saves either a document or a region definition and hands the same subject back, so a script can
' keep chaining on it. The MEF-exported resolver registers one action. That action's CanHandle
' admits two previous-result type ids, and Execute branches on the same ids to choose the work. A
' document has its Save method called. A region definition goes to PSUtils.SaveRegionDef together
' with a file name taken from the first parameter. Because the previous result is returned
' unchanged, ResultTypeIds reports the generic SubjectType id rather than a concrete type.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.utils

<Export(GetType(IElementResolver))>
Public Class SaveResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_document_save As ResolverActionAttributes = 0
        Dim a As New action_document_save(action_document_save)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Save"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A comma-separated list of the two accepted subject type ids. The action's
            ' constructor passes the identical string, so the two must stay in step.
            Return PhotoshopDocumentType.Id + "," + PhotoshopRegionDefType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return SubjectType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.save"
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
            Return "save"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_document_save : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id + "," + PhotoshopRegionDefType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Two separate checks, one per accepted type id. A previous result of any other type
            ' makes the action decline.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            If accessor.prev.result.TypeId = PhotoshopRegionDefType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Tests the same ids as CanHandle, so for any input CanHandle accepted, exactly one
            ' branch runs.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Dim obj = accessor.prev.result.Obj
                obj.Save()

            ElseIf accessor.prev.result.TypeId = PhotoshopRegionDefType.Id Then
                ' If no first parameter is given, the region definition is not saved, yet the step
                ' still resolves and returns the region definition.
                If (accessor.hasParam1) Then
                    ' The parameter is converted to text with CStr and passed through
                    ' ScriptUtils.UndoubleQuotes before it is used as the file name.
                    Dim filename As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
                    Dim rgnd As RegionDef = accessor.prev.result.Obj
                    PSUtils.SaveRegionDef(rgnd, filename)
                End If
            End If

            ' Both branches end here. The previous result is reused as this step's result, which
            ' matches the SubjectType id that ResultTypeIds declares.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region

End Class
