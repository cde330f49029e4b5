' Resolves psWindowsColors on a PhotoshopPsColorReductionTypeType subject to the integer 8 when
' accessed with no parameters. The class is exported via MEF as an IElementResolver.
' InitializeMetadata registers a single Constant action, and that action's Execute puts the number
' on the accessor, marks it resolved and returns the same object.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psWindowsColorsResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

    ''' <summary>
    ''' The ids given to the base constructor must keep matching the subject and result ids reported
    ''' by the enclosing class.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorReductionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a bare access, with no parameters, is handled.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The result ignores scope and context, so repeated calls all yield the integer 8.
            accessor.result = IntegerType.Result(8)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' This single action carries the Constant attribute.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psWindowsColors"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsColorReductionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The id has the prefix "photoshop.pscolorreductiontype." followed by the lowercased
            ' name, the same pattern as the sibling reduction resolvers.
            Return "photoshop.pscolorreductiontype.pswindowscolors"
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
