' Reads the auto leading amount of a text item and returns it as a Double result. The resolver is
' exported for composition and registers one action. That action accepts only a text item result
' from the previous step, reads AutoLeadingAmount from the object held there, and stores the
' wrapped value on the accessor before returning it.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class AutoLeadingAmountResolver
    Inherits AbstractPhotoshopResolver

    Shared ReadOnly Property Id As String
        Get
            Return "photoshop.autoleadingamount"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AutoLeadingAmount"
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
            Return DoubleType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "autoleadingamount"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' A single action matches the single text item subject declared in SubjectTypeIds.
        Dim action0 = New action_textitem_autoleadingamount(0)
        Me._actions.Add(action0)
    End Sub

    Public Class action_textitem_autoleadingamount
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The type id check keeps Execute from reading AutoLeadingAmount on an object of
            ' another type.
            If (accessor.prev.result.TypeId = PhotoshopTextItemType.Id) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.AutoLeadingAmount
            ' The raw value goes straight to DoubleType.Result, with no conversion in this method.
            accessor.result = DoubleType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
