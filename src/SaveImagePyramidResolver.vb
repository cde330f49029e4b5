' Reads the SaveImagePyramid value of a TIFF save-options subject and gives it back as a Boolean
' script element. The resolver is exported through MEF as an IElementResolver and registers a
' single nested action in InitializeMetadata. That action's CanHandle accepts only a previous
' result whose type id is TIFF save options. Its Execute reads the property from that result's
' object and wraps the value as a Boolean. The resolver's SubjectTypeIds and ResultTypeIds repeat
' the ids passed to the action's base constructor, so the two must be changed together.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class SaveImagePyramidResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_tiffsaveoptions_saveimagepyramid As ResolverActionAttributes = 0
        ' One action is built and added to _actions, with an attributes value of zero. Any further
        ' variant of this element would need its own action added here.
        Dim a As New action_tiffsaveoptions_saveimagepyramid(action_tiffsaveoptions_saveimagepyramid)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SaveImagePyramid"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopTiffSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property
#End Region

#Region "Provides"
    ''' <summary>
    ''' Shared, so other code can refer to this element's id without an instance. The id is
    ''' "photoshop." plus the lowercased Name, and TypeId returns the same string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.saveimagepyramid"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
#End Region

#Region "Actionbar"
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "saveimagepyramid"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_tiffsaveoptions_saveimagepyramid : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The choice depends only on the previous element's result type id. Any other subject
            ' type makes this action decline.
            If accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim val = obj.SaveImagePyramid
            ' Wrapping the value through BooleanType.Result gives the result the Boolean type id
            ' that ResultTypeIds advertises. Setting resolved afterwards marks this step as done.
            accessor.result = BooleanType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
