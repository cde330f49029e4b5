' Reads the Scans value from a JPEG save-options subject and returns it as an integer element. MEF
' finds the resolver through its IElementResolver export. InitializeMetadata registers one action,
' which CanHandle limits to previous results typed as JPEG save options. Execute takes the
' property from that result's object, wraps it with IntegerType.Result and marks the step
' resolved. The subject and result type ids are declared twice, once on the resolver and once in
' the action's constructor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ScansResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_jpegsaveoptions_scans As ResolverActionAttributes = 0
        ' The action, created with a zero attributes value, is the sole entry added to _actions.
        Dim a As New action_jpegsaveoptions_scans(action_jpegsaveoptions_scans)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Scans"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopJPEGSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Declares the integer type id. This must agree with the IntegerType.Result wrapper
            ' used in Execute.
            Return IntegerType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.scans"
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
            Return "scans"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_jpegsaveoptions_scans : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("jpegsaveoptions", attributes, PhotoshopJPEGSaveOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matching is exact on the previous result's type id. No other save-options type is
            ' accepted.
            If accessor.prev.result.TypeId = PhotoshopJPEGSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim val = obj.Scans
            ' The integer wrapper becomes the accessor's result, and the resolved flag tells the
            ' caller the step is complete.
            accessor.result = IntegerType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
