' Defines psStretchToFit, a constant of the displacement-map type that resolves to the integer 1,
' while psTile under the same subject resolves to 2. A single action, added in InitializeMetadata,
' accepts just the bare name. Its Execute writes the integer Result to the accessor, marks it
' resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psStretchToFitResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psStretchToFit"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is the displacement-map type, the type Id of the Result that
            ' PsDisplacementMapTypeResolver builds.
            Return PhotoshopPsDisplacementMapTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Extends photoshop.psdisplacementmaptype, that resolver's Id, with the constant's
            ' lowercase name.
            Return "photoshop.psdisplacementmaptype.psstretchtofit"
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
        Dim action_noparam As New action_noparam(128)
        Me._actions.Add(action_noparam)
    End Sub
    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject Id, then the result Id, matching the properties above.
            MyBase.New("noparam", attributes, PhotoshopPsDisplacementMapTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the parameterless form is accepted.
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Constant 1 regardless of input.
            Dim resultValue = IntegerType.Result(1)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
