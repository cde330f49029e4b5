' Exports the psPortrait resolver, which maps a PhotoshopPsOrientationType.Id subject to the
' integer 2. Its one action is registered with the Constant attribute in InitializeMetadata and
' accepts only parameterless access. It returns an IntegerType result that it also leaves on the
' accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psPortraitResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPortrait"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Declared as IntegerType.Id because Execute builds its result with
            ' IntegerType.Result.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOrientationType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Same prefix as psLandscapeResolver's id, differing only in the last segment.
            Return "photoshop.psorientation.psportrait"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim __actionnoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(__actionnoparam)
    End Sub


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids here must stay equal to SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsOrientationType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Zero parameters is the only shape this action accepts.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The literal is 2, against psLandscapeResolver's 1 on the same subject.
            Dim result As Result = IntegerType.Result(2)
            accessor.result = result
            ' The accessor is marked resolved after the result is assigned, then the result is
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
