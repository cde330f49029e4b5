' Reads SpaceAfter from a text item and returns it as a DoubleType result. InitializeMetadata
' registers one parameterless action. CanHandle accepts only previous results typed
' PhotoshopTextItemType, and Execute reads the value, wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class SpaceAfterResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_textitem_spaceafter
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The same PhotoshopTextItemType check gates the text item Size and SpaceBefore
            ' actions, so one text item value can feed any of them.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim obj = accessor.prev.result.Obj
            Dim ret = obj.SpaceAfter
            ' The value is wrapped as DoubleType, the result id also given to the base constructor
            ' and ResultTypeIds; these three must agree.
            accessor.result = DoubleType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_textitem_spaceafter = New action_textitem_spaceafter(Nothing)
        _actions.Add(action_textitem_spaceafter)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "SpaceAfter"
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

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.spaceafter"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "spaceafter"
        End Get
    End Property
End Class
