Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psUnmarkedResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result Ids here have to agree with SubjectTypeIds and ResultTypeIds
            ' below, since both describe the same mapping from subject to integer.
            MyBase.New("noparam", attributes, PhotoshopPsCopyrightedTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a lookup with no arguments is handled.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Codes are unique only within one set. 3 is also psSRGB and psRestrictive, so the
            ' subject type fixes the meaning.
            accessor.result = IntegerType.Result(3)
            ' Setting the result on the accessor and returning it too means callers get the same
            ' IntegerType value whichever one they read.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Marked Constant because Execute ignores scope and context and always returns 3.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psUnmarked"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsCopyrightedTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The set Id "photoshop.pscopyrightedtype" plus the lowercased member name. TypeId
            ' returns this.
            Return "photoshop.pscopyrightedtype.psunmarked"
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

End Class
