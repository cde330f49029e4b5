' Exports a resolver whose single action reads the Depth member from a BMP save-options subject.
' It returns that member as a PhotoshopPsBMPDepthTypeType result. CanHandle accepts only when the
' previous step's result TypeId is the BMP save-options id. Execute wraps the value and marks the
' accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class DepthResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' A single action with attributes 0, so SubjectTypeIds and ResultTypeIds each hold one id.
        Dim a As New action_bmpsaveoptions_depth(0)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Depth"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopBMPSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsBMPDepthTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.depth"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "depth"
        End Get
    End Property

    Public Class action_bmpsaveoptions_depth
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("bmpsaveoptions", attributes, PhotoshopBMPSaveOptionsType.Id, PhotoshopPsBMPDepthTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' An exact TypeId match on BMP save options; any other subject returns False.
            If accessor.prev.result.TypeId = PhotoshopBMPSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' Depth is read from the previous result's object at execution time, so the value
            ' reflects that object's current state.
            Dim b = a.Depth
            ' Wrapping with PhotoshopPsBMPDepthTypeType gives the result the id declared in
            ' ResultTypeIds.
            accessor.result = PhotoshopPsBMPDepthTypeType.Result(b)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
