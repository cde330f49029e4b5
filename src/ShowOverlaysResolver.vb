Imports cyrevan.script.common

''' <summary>
''' Exported through MEF as an IElementResolver. It reads the overlay display setting from DICOM
''' open options.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ShowOverlaysResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers one action in the inherited _actions collection, built with an attributes value of
    ''' zero; the actual reading of the overlay setting happens in that nested action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' photoshop.dicomopenoptions.property
        Dim actiondicomopenoptionsshowoverlays As action_dicomopenoptions_showoverlays = New action_dicomopenoptions_showoverlays(0)
        _actions.Add(actiondicomopenoptionsshowoverlays)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ShowOverlays"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDICOMOpenOptionsType.Id
        End Get
    End Property

    ''' <summary>
    ''' These subject and result type ids match the ones the nested action passes to its base
    ''' constructor, so resolver and action both declare DICOM open options in and a boolean out.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.showoverlays"
        End Get
    End Property

    ''' <summary>
    ''' TypeId returns the shared Id, so code holding only the class and code holding an instance
    ''' see the same "photoshop.showoverlays" string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "showoverlays"
        End Get
    End Property

    Public Class action_dicomopenoptions_showoverlays
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dicomopenoptions", attributes, PhotoshopDICOMOpenOptionsType.Id, BooleanType.Id)
        End Sub

        ''' <summary>
        ''' Only the type id of the previous step's result is compared; any other type reaching this
        ''' step makes the action decline.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Execute reads ShowOverlays from prev.result.Obj unchecked, so it relies on this
            ' test passing only for DICOM open options.
            If accessor.prev.result.TypeId = PhotoshopDICOMOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim rawResult As Object = accessor.prev.result.Obj
            ' Late-bound property read. The raw value goes to BooleanType.Result as it stands.
            Dim r As Object = rawResult.ShowOverlays
            ' The converted value is stored on the accessor and the step is flagged resolved
            ' before that same value is returned.
            accessor.result = BooleanType.Result(r)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
