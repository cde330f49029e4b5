' Resolves the Transition value of a presentation-options object and hands it on wrapped as a
' PhotoshopPsTransitionTypeType result. The single nested action accepts a previous result only
' when its type id is the presentation-options id. It then reads Transition from the wrapped
' object by late binding and records the wrapped value and the resolved flag on the accessor.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class TransitionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' There is only one subject type, so this resolver registers a single action, matching the
        ' single id returned by SubjectTypeIds.
        _actions.Add(New action_presentationoptions_transition(ResolverActionAttributes.None))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Transition"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPresentationOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.transition"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "transition"
        End Get
    End Property

    Public Class action_presentationoptions_transition
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("presentationoptions", attributes, PhotoshopPresentationOptionsType.Id, PhotoshopPsTransitionTypeType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            ' The match rests entirely on the previous result's type id. Any other subject, even
            ' one exposing a Transition member, is refused.
            If accessor.prev.result.TypeId = PhotoshopPresentationOptionsType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim xx As Object = accessor.prev.result.Obj
            ' This is a late-bound read on an Object variable. A wrapped object without Transition
            ' throws MissingMemberException at run time.
            Dim result As Object = xx.Transition

            ' The raw value goes into the enum-type wrapper unconverted here, and whatever
            ' conversion happens is left to PhotoshopPsTransitionTypeType.Result.
            accessor.result = PhotoshopPsTransitionTypeType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
