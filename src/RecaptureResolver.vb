' Triggers a recapture on a layer comp from a script and produces no value. The resolver is
' exported via MEF as an IElementResolver and registers one action without parameters in
' InitializeMetadata. CanHandle admits the step only when the previous result is a layer comp.
' Execute then calls Recapture on that result's object and stores an empty result in the accessor.
' The shared Id feeds TypeId, so both name the resolver by the same key.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop


<Export(GetType(IElementResolver))> _
Public Class RecaptureResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim property_recapture As New action_layercomp_recapture(ResolverActionAttributes.None)
        Me._actions.Add(property_recapture)
    End Sub
    Public Class action_layercomp_recapture
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            ' Matching uses string equality of the type id only; the object itself is not
            ' inspected.
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' This is a late-bound call on an Object, so a subject without a Recapture member
            ' fails at run time.
            subject.Recapture()
            ' The empty result agrees with the EmptyType id given as the action's result type and
            ' returned by ResultTypeIds.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Recapture"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopLayerCompType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.recapture"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "recapture"
        End Get
    End Property
End Class
