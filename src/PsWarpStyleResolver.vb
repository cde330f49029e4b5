' Resolves a reference to PsWarpStyle that has no parameters into a new Result typed as
' PhotoshopPsWarpStyleType. The MEF Export attribute lets composition discover the class as an
' IElementResolver, and its one nested action decides the match and builds the result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

#Region "objects"

''' <summary>
''' Represents the photoshop PsWarpStyle element.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsWarpStyleResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The value resolvers for this type add one dotted segment to this key, as in
    ''' "photoshop.pswarpstyle.pstwist".
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pswarpstyle"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsWarpStyle"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsWarpStyleType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Registers one action with ResolverActionAttributes.None, whereas the value resolvers pass
    ''' Constant.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(a)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result type ids repeat the pair that SubjectTypeIds and
            ' ResultTypeIds report.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsWarpStyleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any parameter on the reference makes this action decline it.
            If (accessor.Has0Params) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Only TypeId is set on the fresh Result. Execute does not check the parameters again;
            ' it stores the result on the accessor, marks the accessor resolved and returns that
            ' same object.
            Dim res As New Result()
            res.TypeId = PhotoshopPsWarpStyleType.Id
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pswarpstyle"
        End Get
    End Property

End Class

#End Region
