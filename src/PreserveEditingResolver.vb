' Reads PreserveEditing from Photoshop PDF save options and returns it as a boolean element. Its
' only action matches when the previous step's result has the PDF save options type id. It reads
' the property from the wrapped object, wraps it with BooleanType, then stores that result on the
' accessor and also returns it.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PreserveEditingResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registers the single pdfsaveoptions action; its subject and result type ids must agree
        ' with SubjectTypeIds and ResultTypeIds below.
        _actions.Add(New action_pdfsaveoptions_preserveediting(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PreserveEditing"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.preserveediting"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "preserveediting"
        End Get
    End Property

    'pdfsaveoptions -> boolean
    Public Class action_pdfsaveoptions_preserveediting
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Exact type id equality, so other option types, such as the GIF save options handled
            ' by PreserveExactColorsResolver, are declined here.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' The accessor's isSettingValue flag is not checked, so this path always reads the
            ' property.
            Dim result = obj.PreserveEditing
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
