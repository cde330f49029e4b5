' Resolves the parameterless element PsCopyrightedType on a PhotoshopType subject to a Result
' whose only content is the type id PhotoshopPsCopyrightedTypeType.Id. Member lookups on the
' returned value are then made against that type. MEF finds the class through its IElementResolver
' export, and InitializeMetadata places one action in the inherited _actions list. That action
' handles only zero-parameter accesses.
#Region " Imports "

Imports System
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class PsCopyrightedTypeResolver
    Inherits AbstractPhotoshopResolver

#Region " Constructor "
    ''' <summary>
    ''' The constructor does no work, and the action list is filled later by InitializeMetadata.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region " Actions "

    ''' <summary>
    ''' The constructor's subject and result ids must stay equal to the values that SubjectTypeIds
    ''' and ResultTypeIds report for the outer class.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsCopyrightedTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any argument list makes CanHandle return False, so this action is never run for it.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Each call creates a new Result with only TypeId assigned. The accessor then holds a
            ' typed value with no payload and is flagged resolved.
            Dim res As New Result()
            res.TypeId = PhotoshopPsCopyrightedTypeType.Id
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

#Region " Properties "


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsCopyrightedType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsCopyrightedTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The outer resolver's TypeId reuses this shared id, so the two values cannot diverge.
            Return "photoshop.pscopyrightedtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' This image key is the lowercased element name, not the "constant" key used by the
            ' value resolvers.
            Return "pscopyrightedtype"
        End Get
    End Property

#End Region

#Region " Methods "

    Protected Overrides Sub InitializeMetadata()

        ' The action is registered with attributes 0, not Constant.
        Dim action_noparam As New action_noparam(0)
        _actions.Add(action_noparam)

    End Sub


#End Region

End Class
