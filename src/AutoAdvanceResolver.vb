' Reads the auto advance flag from presentation options and returns it as a Boolean result. The
' resolver is exported for composition and registers one action. That action accepts only a
' presentation options result from the previous step, reads AutoAdvance from the object held in
' that result, and stores the wrapped value on the accessor before returning it.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class AutoAdvanceResolver
    Inherits AbstractPhotoshopResolver

    Shared ReadOnly Property Id As String
        Get
            Return "photoshop.autoadvance"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AutoAdvance"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPresentationOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "autoadvance"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' A single action matches the single subject type declared in SubjectTypeIds.
        Dim action0 = New action_presentationoptions_autoadvance(0)
        Me._actions.Add(action0)
    End Sub

    Public Class action_presentationoptions_autoadvance
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("presentationoptions", attributes, PhotoshopPresentationOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The type id check keeps Execute from reading AutoAdvance on an object of some other
            ' type.
            If (accessor.prev.result.TypeId = PhotoshopPresentationOptionsType.Id) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.AutoAdvance
            ' The raw value goes to BooleanType.Result without conversion here, unlike the String
            ' readers that apply CStr.
            accessor.result = BooleanType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
