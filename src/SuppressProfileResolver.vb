' Exposes a SuppressProfile element that reads the SuppressProfile flag from Photoshop batch
' options produced by the preceding step and returns it as a boolean result. InitializeMetadata
' registers one nested action. CanHandle accepts only a batch-options previous result, and Execute
' reads the flag, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' MEF Export lets composition discover this resolver as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class SuppressProfileResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_batchoptions_suppressprofile = _
            New action_batchoptions_suppressprofile(ResolverActionAttributes.None)
        _actions.Add(action_batchoptions_suppressprofile)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SuppressProfile"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopBatchOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.suppressprofile"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id, so the instance and the type share one key string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "suppressprofile"
        End Get
    End Property

    Public Class action_batchoptions_suppressprofile
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Same batch-options test as in SuppressOpenResolver; this check by itself does not
            ' separate the two.
            If accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            ' Read as is and wrapped by BooleanType.Result; resolved is set so the accessor and
            ' the return value agree.
            Dim o = subject.SuppressProfile
            accessor.result = BooleanType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
