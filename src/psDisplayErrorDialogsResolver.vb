' Defines psDisplayErrorDialogs as a constant of the dialog-modes type with the integer value 2,
' between psDisplayAllDialogs at 1 and psDisplayNoDialogs at 3. InitializeMetadata registers one
' action. That action handles only a reference without arguments, and its Execute ignores every
' input except the accessor it writes to.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psDisplayErrorDialogsResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDisplayErrorDialogs"
        End Get
    End Property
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
    ''' <summary>
    ''' Id extends photoshop.psdialogmodes, the Id of PsDialogModesResolver, with this constant's
    ''' lowercase name.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psdialogmodes.psdisplayerrordialogs"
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
            ' Subject and result Ids must agree with SubjectTypeIds and ResultTypeIds declared
            ' above.
            MyBase.New("noparam", attributes, PhotoshopPsDialogModesType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Has0Params decides alone; any argument list makes the action decline.
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The integer 2 is fixed; every call returns an equal Result regardless of scope or
            ' context.
            Dim resultValue = IntegerType.Result(2)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
