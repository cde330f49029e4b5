Imports cyrevan.script.common

''' <summary>GENERATED: DO NOT EDIT!!!</summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class PaletteResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_gifsaveoptions_palette
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gifsaveoptions", attributes, PhotoshopGIFSaveOptionsType.Id, PhotoshopPsPaletteTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGIFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim Obj = accessor.prev.result.Obj
            Dim Prop = Obj.Palette
            accessor.result = PhotoshopPsPaletteTypeType.Result(Prop)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Public Class action_indexedconversionoptions_palette
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("indexedconversionoptions", attributes, PhotoshopIndexedConversionOptionsType.Id, PhotoshopPsPaletteTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopIndexedConversionOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim Obj = accessor.prev.result.Obj
            Dim Prop = Obj.Palette
            accessor.result = PhotoshopPsPaletteTypeType.Result(Prop)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    Protected Overrides Sub InitializeMetadata()
		Dim action_gifsaveoptions_palette As New action_gifsaveoptions_palette(ResolverActionAttributes.Default)
		_actions.Add(action_gifsaveoptions_palette)
		Dim action_indexedconversionoptions_palette As New action_indexedconversionoptions_palette(ResolverActionAttributes.Default)
		_actions.Add(action_indexedconversionoptions_palette)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Palette"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopGIFSaveOptionsType.Id + "," + PhotoshopIndexedConversionOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPaletteTypeType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
			Return "photoshop.palette"
        End Get
    End Property
		
    Public Overrides ReadOnly Property TypeId As String
        Get
			Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
			Return "palette"
        End Get
    End Property

End Class
