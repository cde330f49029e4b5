Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

''' <summary>
''' MEF exports this class under the IElementResolver contract, so a composition container that
''' imports that contract finds it without a direct reference.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ErrorFileResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the one action this resolver has; its subject and result type ids are the same
    ''' ones the properties below report.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Photoshop.batchoptions.errorfile
        Dim action1 As New action_batchoptions_errorfile(0)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ErrorFile"
        End Get
    End Property

    ''' <summary>
    ''' Must stay in step with the subject type passed to the action's constructor and with the type
    ''' that CanHandle tests.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopBatchOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared so the type id can be used without an instance; TypeId returns this same string.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.errorfile"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "errorfile"
        End Get
    End Property

    Public Class action_batchoptions_errorfile
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only the type id of the previous step's result is tested; Execute reads
            ' prev.result.Obj without checking its actual type.
            If accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' This action is read-only. It never checks isSettingValue, so it always reads ErrorFile
        ''' and never writes it.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The object comes from the preceding step of the access chain.
            Dim target As Object = accessor.prev.result.Obj
            ' The property is late bound. A target without ErrorFile throws MissingMemberException
            ' here.
            Dim value As Object = target.ErrorFile
            ' CStr converts whatever the property returns. A value with no String conversion
            ' throws InvalidCastException here.
            accessor.result = StringType.Result(CStr(value))
            ' Marks the accessor as resolved; the wrapped string is both stored on it and
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
