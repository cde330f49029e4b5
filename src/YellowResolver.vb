' Reads the Yellow component of a CMYK color produced by the previous element in a chain and
' returns it as a DoubleType result. The exported resolver registers one action in
' InitializeMetadata. That action's CanHandle checks the previous element's result type, and its
' Execute pulls Yellow from that result's Obj through late binding. Unlike the parameterless
' resolvers, the match depends on what came before, not on the parameter count.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class YellowResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_cmykcolor_yellow
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The action key is cmykcolor, with subject PhotoshopCMYKColorType.Id and result
            ' DoubleType.Id, the same pair the class returns from SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("cmykcolor", attributes, PhotoshopCMYKColorType.Id, cyrevan.script.common.DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' This matches only when the preceding element resolved to a CMYK color. accessor.prev
            ' and its result must both be set, because both are dereferenced here.
            If accessor.prev.result.TypeId = PhotoshopCMYKColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim pCMYK As Object = accessor.prev.result.Obj
            ' Obj is typed Object, so Yellow is looked up at run time. An Obj without a Yellow
            ' member raises a MissingMemberException here rather than being screened out by
            ' CanHandle.
            Dim v As Object = pCMYK.Yellow
            ' The value arrives boxed as Object and is wrapped by DoubleType.Result before being
            ' stored on the accessor.
            accessor.result = cyrevan.script.common.DoubleType.Result(v)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Attributes 0 sets no flags, because the value read varies with the color.
        Dim act = New action_cmykcolor_yellow(0)

        _actions.Add(act)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Yellow"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopCMYKColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.yellow"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "yellow"
        End Get
    End Property

End Class
