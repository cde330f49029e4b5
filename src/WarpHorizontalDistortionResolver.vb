' Gives the WarpHorizontalDistortion of a Photoshop text item as a Double in script element
' resolution. A single nested action is registered at metadata initialisation. It takes a step
' only when the preceding result is a text item. It reads the distortion from the wrapped object
' by late binding and stores the DoubleType result, flagged resolved, on the accessor.
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class WarpHorizontalDistortionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_textitem_warphorizontaldistortion(Nothing)
        _actions.Add(a)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "WarpHorizontalDistortion"
        End Get
    End Property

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
    ''' TypeId forwards to this shared value, keeping both identifiers identical.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.warphorizontaldistortion"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return WarpHorizontalDistortionResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "warphorizontaldistortion"
        End Get
    End Property

    Public Class action_textitem_warphorizontaldistortion
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base receives the text item type as subject and Double as result, the same pair
            ' the resolver advertises.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Scope, context and resolver play no part in the decision.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            Dim obj As Object = subject.WarpHorizontalDistortion
            ' The raw late-bound value goes straight into DoubleType.Result.
            accessor.result = DoubleType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
