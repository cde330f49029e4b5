' Lets a script step from a save-for-web export options value to its ColorReduction setting,
' returned as a PhotoshopPsColorReductionTypeType result. The resolver registers one action.
' CanHandle tests the TypeId of the preceding result; Execute then reads the property and places
' the wrapped value on the accessor, marking it resolved.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The Export attribute puts the class into the IElementResolver set that composition gathers.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class ColorReductionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_exportoptionssaveforweb_colorreduction As New action_exportoptionssaveforweb_colorreduction(ResolverActionAttributes.None)
        ' ResolverActionAttributes.None adds no extra flags to the single action.
        _actions.Add(action_exportoptionssaveforweb_colorreduction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ColorReduction"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The only subject type advertised, matching the single action's subject id.
            Return PhotoshopExportOptionsSaveForWebType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsColorReductionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Follows the lowercase "photoshop." plus name pattern; ImageKeys uses the bare
            ' lowercase name.
            Return "photoshop.colorreduction"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "colorreduction"
        End Get
    End Property

    Public Class action_exportoptionssaveforweb_colorreduction
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The first argument is the subject key; the two ids that follow are the same ones the
            ' resolver advertises.
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, PhotoshopPsColorReductionTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' For example, a preceding result typed PhotoshopDocumentType fails this test and
            ' returns False.
            If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.ColorReduction
            ' The raw property value is wrapped so that later steps see it as the declared result
            ' type.
            accessor.result = PhotoshopPsColorReductionTypeType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
