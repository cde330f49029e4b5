Imports cyrevan.script.common

''' <summary>GENERATED: DO NOT EDIT!!!</summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class PaintingCursorsResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_preferences_paintingcursors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsPaintingCursorsType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim Obj = accessor.prev.result.Obj
            Dim Prop = Obj.PaintingCursors
            accessor.result = PhotoshopPsPaintingCursorsType.Result(Prop)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    Protected Overrides Sub InitializeMetadata()
		Dim action_preferences_paintingcursors As New action_preferences_paintingcursors(ResolverActionAttributes.Default)
		_actions.Add(action_preferences_paintingcursors)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PaintingCursors"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPaintingCursorsType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
			Return "photoshop.paintingcursors"
        End Get
    End Property
		
    Public Overrides ReadOnly Property TypeId As String
        Get
			Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
			Return "paintingcursors"
        End Get
    End Property

End Class
