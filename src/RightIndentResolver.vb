Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes this class to a composition container as an IElementResolver,
''' so removing it stops the container from finding the resolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class RightIndentResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        ' The one action is built with no attributes and stored in the inherited _actions list.
        Dim a0 As New action_textitem_rightindent(ResolverActionAttributes.None)
        _actions.Add(a0)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "RightIndent"
        End Get
    End Property

    ''' <summary>
    ''' The subject and result type ids here match the ones passed to the action's constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so other code can name this resolver without an instance; TypeId returns the same
    ''' string.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.rightindent"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return RightIndentResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "rightindent"
        End Get
    End Property

    ''' <summary>
    ''' Read-only. Execute never checks isSettingValue, so an assignment only returns the current
    ''' indent.
    ''' </summary>
    Public Class action_textitem_rightindent
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Ties the action name "textitem" to a text-item subject and a double result.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only text items match; the indent is not looked up on any other subject.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            ' Any other prior result type, such as a double, is declined.
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, _
                                         context As ElementContext, accessor As ElementAccessor) As Object
            ' Because score is typed Object, the RightIndent call below is late bound and compiles
            ' only with Option Strict Off.
            Dim score As Object = accessor.prev.result.Obj
            ' The variant returned by COM is passed unchanged to DoubleType.Result; nothing here
            ' converts or checks it.
            Dim rightindent As Object = score.RightIndent
            accessor.result = DoubleType.Result(rightindent)
            ' The value goes both into accessor.result and out as the return value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
