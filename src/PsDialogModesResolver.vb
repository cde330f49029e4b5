' Makes PsDialogModes resolvable on a Photoshop subject, yielding a value tagged with the
' dialog-modes type Id. InitializeMetadata registers one nested action. That action accepts only a
' reference with no arguments, and its Execute builds a Result that carries that type Id and
' nothing else. The three dialog-mode constant resolvers take that type as their subject, so
' scripts reach them through this element.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' MEF's Export attribute publishes the class under the IElementResolver contract, so a composition
''' container can discover it without explicit registration.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class PsDialogModesResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsDialogModes"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsDialogModesType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    ''' <summary>
    ''' Dotted prefix that the dialog-mode constants extend, for example
    ''' photoshop.psdialogmodes.psdisplaynodialogs.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psdialogmodes"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psdialogmodes"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(0)
        Me._actions.Add(action_noparam)
    End Sub
    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result Ids here repeat SubjectTypeIds and ResultTypeIds; change both
            ' places together.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsDialogModesType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim resultValue = New Result()
            resultValue.TypeId = PhotoshopPsDialogModesType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
