' Exposes the A component of a Lab color to scripts as a Double. The class is exported for
' composition as an IElementResolver, advertises the type it takes and the type it returns, and
' registers one action. When a previous step produced a Lab color, that action reads A from the
' object held in that step's result and wraps it as a Double result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class AResolver
    Inherits AbstractPhotoshopResolver

    Shared ReadOnly Property Id As String
        Get
            Return "photoshop.a"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "A"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopLabColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "a"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' The single action covers the only subject type listed in SubjectTypeIds, so the two must
        ' be changed together.
        Dim action0 = New action_labcolor_a(0)
        Me._actions.Add(action0)
    End Sub

    Public Class action_labcolor_a
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("labcolor", attributes, PhotoshopLabColorType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts the step only when the preceding result carries the Lab color type id; any
            ' other input leaves this action unused.
            If (accessor.prev.result.TypeId = PhotoshopLabColorType.Id) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            ' A is read from whatever object the previous step stored, which CanHandle has already
            ' limited to a Lab color.
            Dim o = s.A
            accessor.result = DoubleType.Result(o)
            ' Setting resolved along with result marks the step finished, and the same Result is
            ' also returned to the caller.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
