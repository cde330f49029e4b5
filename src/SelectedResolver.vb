' Provides a "Selected" step that asks a Photoshop layer comp whether it is selected and returns
' the answer as a script Boolean. InitializeMetadata registers the single layer comp action. When
' the previous step's result is a layer comp, CanHandle accepts it and Execute reads the Selected
' property through late binding and wraps it.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition


''' <summary>
''' Exported under IElementResolver so a MEF container picks it up alongside the other resolvers.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class SelectedResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        
	
        Dim layercomp_selected As New action_layercomp_selected(ResolverActionAttributes.None)
            
	_actions.Add(layercomp_selected)
    
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Selected"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopLayerCompType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.selected"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "selected"
        End Get
    End Property
    
    Public Class action_layercomp_selected
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Declares layer comps as the only subject and Boolean as the result type, matching
            ' SubjectTypeIds and ResultTypeIds above.
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, BooleanType.Id)
            
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                            ByVal scope As Scope, _
                                            ByVal context As ElementContext, _
                                            ByVal accessor As ElementAccessor) _
                                            As Boolean
            ' Accepts only a previous result whose TypeId equals the layer comp id; any other
            ' value returns False.
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then
                
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, _
                                        ByVal scope As common.Scope, _
                                        ByVal context As common.ElementContext, _
                                        ByVal accessor As common.ElementAccessor) _
                                        As Object

            Dim o As Object = accessor.prev.result.Obj

            ' Because o is Object, Selected is read late bound at run time. BooleanType.Result
            ' then wraps the value, so the next step sees a Boolean instead of the layer comp.
            Dim selected = o.Selected
            accessor.result = BooleanType.Result(selected)
            
            accessor.resolved = True
            
            Return accessor.result
        End Function
    End Class
End Class
