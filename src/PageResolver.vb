Imports cyrevan.script.common

''' <summary>GENERATED: DO NOT EDIT!!!</summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class PageResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_pdfopenoptions_page
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim Obj = accessor.prev.result.Obj
            Dim Prop = Obj.Page
            accessor.result = IntegerType.Result(Prop)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class


    Protected Overrides Sub InitializeMetadata()
		Dim action_pdfopenoptions_page As New action_pdfopenoptions_page(ResolverActionAttributes.Default)
		_actions.Add(action_pdfopenoptions_page)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Page"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
			Return "photoshop.page"
        End Get
    End Property
		
    Public Overrides ReadOnly Property TypeId As String
        Get
			Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
			Return "page"
        End Get
    End Property

End Class
