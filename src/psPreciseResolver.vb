' Exports psPrecise, an integer constant resolver for subjects of type
' PhotoshopPsPaintingCursorsType.Id that returns 2. Its sole action is created with
' ResolverActionAttributes.Constant in InitializeMetadata. The action accepts only calls without
' parameters and hands back an IntegerType result it has also stored on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psPreciseResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPrecise"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPaintingCursorsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Extends PsPaintingCursorsResolver's id "photoshop.pspaintingcursors" with
            ' ".psprecise".
            Return "photoshop.pspaintingcursors.psprecise"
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
        ' Adds the one action to the inherited _actions collection.
        _actions.Add(__actionnoparam)
    End Sub


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPaintingCursorsType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 2; on the same subject, psBrushSizeResolver gives 3 and psStandardResolver
            ' gives 1.
            Dim result As Result = IntegerType.Result(2)
            accessor.result = result
            ' resolved is set only after result has been assigned, so within this method the flag
            ' never comes before the value.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
