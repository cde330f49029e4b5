' Returns the fixed integer 1 for the member psOffsetSetToLayerFill of a value typed
' PhotoshopPsOffsetUndefinedAreasType.Id. InitializeMetadata adds one action flagged Constant,
' which matches bare accesses only. Execute puts IntegerType.Result(1) on the accessor and marks
' it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psOffsetSetToLayerFillResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject type is the result of PsOffsetUndefinedAreasResolver, and an integer is
            ' produced.
            MyBase.New("noparam", attributes, PhotoshopPsOffsetUndefinedAreasType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An access with parameters is declined here.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' No argument is read. Of the members of this subject type, this gives 1,
            ' psOffsetWrapAround gives 2 and psOffsetRepeatEdgePixels gives 3.
            accessor.result = IntegerType.Result(1)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Flagged Constant because the output never depends on the call.
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psOffsetSetToLayerFill"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsOffsetUndefinedAreasType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The parent Id "photoshop.psoffsetundefinedareas" is followed by this member's name.
            Return "photoshop.psoffsetundefinedareas.psoffsetsettolayerfill"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the same image key as every other constant resolver.
            Return "constant"
        End Get
    End Property
End Class
