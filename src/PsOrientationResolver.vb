' Exports, through MEF as an IElementResolver, a resolver that turns a PhotoshopType subject into
' a value of type PhotoshopPsOrientationType.Id. Its only action is registered in
' InitializeMetadata and accepts only parameterless access. It returns a Result holding just that
' type id, which psLandscapeResolver and psPortraitResolver then take as their subject.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class PsOrientationResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsOrientation"
        End Get
    End Property

    ''' <summary>
    ''' Keep this equal to the TypeId that Execute writes into its Result and to the result id given
    ''' to the action constructor.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsOrientationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psorientation"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psorientation"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim __actionnoparam As New action_noparam(ResolverActionAttributes.Supported)
        _actions.Add(__actionnoparam)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsOrientationType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An accessor with one or more parameters makes this action report that it cannot
            ' handle the call.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As New Result
            result.TypeId = PhotoshopPsOrientationType.Id
            ' The result is written onto the accessor and the accessor is flagged resolved before
            ' the same object is returned, so the caller can read it from either place.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
