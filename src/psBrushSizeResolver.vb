' Exports a constant resolver: on a subject of type PhotoshopPsPaintingCursorsType.Id, its one
' parameterless action returns the integer 3 as an IntegerType result. The action is registered
' with ResolverActionAttributes.Constant. ImageKeys returns "constant", as it does in the other
' integer-valued resolvers.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psBrushSizeResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBrushSize"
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

    ''' <summary>
    ''' Built from the subject's id "photoshop.pspaintingcursors" followed by this constant's
    ''' lowercase name.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspaintingcursors.psbrushsize"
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
            ' Subject id first and result id second, matching SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsPaintingCursorsType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Calls that carry arguments are refused.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Each call builds a new result from the literal 3. psPreciseResolver and
            ' psStandardResolver, on the same subject, give 2 and 1, so the three values stay
            ' distinct.
            Dim result As Result = IntegerType.Result(3)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
