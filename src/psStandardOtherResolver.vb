' Makes psStandardOther resolve to the integer 1 for a subject of type
' PhotoshopPsOtherPaintingCursorsType.Id. The IElementResolver export lets MEF load it, and
' InitializeMetadata registers one Constant action. That action matches only parameterless access
' and writes a newly built IntegerType result to the accessor before returning it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psStandardOtherResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psStandardOther"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOtherPaintingCursorsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The "photoshop.psotherpaintingcursors" prefix comes from
            ' PsOtherPaintingCursorsResolver.Id.
            Return "photoshop.psotherpaintingcursors.psstandardother"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' The same "constant" key is used by every integer resolver here.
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
            ' Subject id first and IntegerType.Id second, as in SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsOtherPaintingCursorsType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Returns True only when the accessor has no parameters.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Value 1, against 2 from psPreciseOtherResolver on this subject.
            Dim result As Result = IntegerType.Result(1)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
