' Provides the psPreciseOther constant: for a subject of type
' PhotoshopPsOtherPaintingCursorsType.Id, its single parameterless action yields the integer 2
' wrapped by IntegerType.Result. MEF discovers the class by its IElementResolver export.
' InitializeMetadata adds the action with the Constant attribute.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psPreciseOtherResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPreciseOther"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is the result type of PsOtherPaintingCursorsResolver, not that of
            ' PsPaintingCursorsResolver, even though psPreciseResolver there also returns 2.
            Return PhotoshopPsOtherPaintingCursorsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psotherpaintingcursors.pspreciseother"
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
            ' Subject and result ids are given in the same order as the properties above.
            MyBase.New("noparam", attributes, PhotoshopPsOtherPaintingCursorsType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Declines any access that carries parameters.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 2 here, against 1 from psStandardOtherResolver on the same subject.
            Dim result As Result = IntegerType.Result(2)
            accessor.result = result
            ' The accessor is flagged resolved only after it holds the result.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
