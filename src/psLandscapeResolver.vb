' Exports through MEF an IElementResolver named psLandscape whose subject is
' PhotoshopPsOrientationType.Id and whose result is an IntegerType value. InitializeMetadata adds
' one Constant action that handles only parameterless access. It answers with the integer 1, a
' value fixed in code rather than read from the scope or context.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psLandscapeResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLandscape"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOrientationType.Id
        End Get
    End Property

    ''' <summary>
    ''' The subject id "photoshop.psorientation" with ".pslandscape" appended.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psorientation.pslandscape"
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
            ' The action's subject and result ids repeat SubjectTypeIds and ResultTypeIds, so edit
            ' both places together.
            MyBase.New("noparam", attributes, PhotoshopPsOrientationType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any argument count other than zero makes this action decline.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' psPortraitResolver, on the same subject, returns 2, so these two resolvers map to 1
            ' and 2.
            Dim result As Result = IntegerType.Result(1)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
