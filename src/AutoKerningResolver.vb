' Reads the auto kerning setting of a text item and returns it typed by the auto kern type. The
' resolver is exported for composition and registers one action for its single subject type. That
' action checks that the previous step produced a text item, reads AutoKerning from the object
' held in that result, and stores the wrapped value on the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class AutoKerningResolver
    Inherits AbstractPhotoshopResolver

    Shared ReadOnly Property Id As String
        Get
            Return "photoshop.autokerning"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AutoKerning"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsAutoKernTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "autokerning"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' One action serves the text item subject; its result type id matches ResultTypeIds.
        Dim action0 = New action_textitem_autokerning(0)
        Me._actions.Add(action0)
    End Sub

    Public Class action_textitem_autokerning
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsAutoKernTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Inputs other than a text item result are refused before Execute reads the property.
            If (accessor.prev.result.TypeId = PhotoshopTextItemType.Id) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.AutoKerning
            ' The value is wrapped without conversion, so later steps see it typed by
            ' PhotoshopPsAutoKernTypeType rather than as a number or string.
            accessor.result = PhotoshopPsAutoKernTypeType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
