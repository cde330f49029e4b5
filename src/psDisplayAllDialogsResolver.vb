' Defines psDisplayAllDialogs, a constant under the dialog-modes type that resolves to the integer
' 1. Its siblings psDisplayErrorDialogs and psDisplayNoDialogs resolve to 2 and 3. The single
' action accepts only the bare name and returns the integer Result without consulting scope or
' context.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psDisplayAllDialogsResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDisplayAllDialogs"
        End Get
    End Property
    ''' <summary>
    ''' The declared result is the integer type, matching both the action's constructor and the
    ''' IntegerType.Result built in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsDialogModesType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psdialogmodes.psdisplayalldialogs"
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
        ' 128 matches the attributes every constant resolver in this set registers with; the type
        ' resolvers use 0.
        Dim action_noparam As New action_noparam(128)
        Me._actions.Add(action_noparam)
    End Sub
    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDialogModesType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The value is stored on the accessor and flagged resolved before it is returned, so
            ' the same object is reachable both ways.
            Dim resultValue = IntegerType.Result(1)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
