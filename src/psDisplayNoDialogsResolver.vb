' Defines psDisplayNoDialogs, the third dialog-modes constant, which resolves to the integer 3;
' psDisplayAllDialogs and psDisplayErrorDialogs hold 1 and 2. Its only action, added by
' InitializeMetadata, accepts just the bare name and delivers the value through the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psDisplayNoDialogsResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDisplayNoDialogs"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' The dialog-modes type Id is the TypeId that PsDialogModesResolver's Result carries, linking
    ''' this constant to that element.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsDialogModesType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psdialogmodes.psdisplaynodialogs"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' Shares the image key constant with every other value resolver here.
    ''' </summary>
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
            MyBase.New("noparam", attributes, PhotoshopPsDialogModesType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts the reference only when it has no parameters; otherwise it returns False, and
        ''' InitializeMetadata adds nothing else to handle it.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Result value 3 is fixed and independent of all arguments.
            Dim resultValue = IntegerType.Result(3)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
