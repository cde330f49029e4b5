' Reads the boolean Annotations value from three kinds of save-options objects and exposes it as a
' resolvable script element. The class is exported through MEF as an IElementResolver. It
' advertises the three subject type ids it accepts and a boolean result type. InitializeMetadata
' registers one nested action per subject type in _actions. Each action's CanHandle matches the
' TypeId of the previous step's result, and its Execute reads the Annotations member of that
' result's object by late binding and wraps it with BooleanType.Result.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute lets a composition container supply this class wherever
''' IElementResolver exports are imported.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class AnnotationsResolver : Inherits AbstractPhotoshopResolver

    #Region "IElementResolver"
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Annotations"
        End Get
    End Property

    ''' <summary>
    ''' The three subject type ids are joined by commas in the same order as the actions registered
    ''' in InitializeMetadata. Adding a subject type means extending both this list and that method.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id & "," & _
                   PhotoshopPhotoshopSaveOptionsType.Id & "," & _
                   PhotoshopTiffSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property
    #End Region

    #Region "IScriptableElement"
    ''' <summary>
    ''' The id is Shared so it is available without an instance, and TypeId returns this same value,
    ''' which keeps the instance and type identity equal.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.annotations"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "annotations"
        End Get
    End Property
    #End Region

    #Region "Metadata Actions"
    ''' <summary>
    ''' Registers one action per accepted subject type, each with attribute value 0. For a previous
    ''' result whose TypeId equals PhotoshopTiffSaveOptionsType.Id, only the third action's
    ''' CanHandle returns True, so the first two never read the object.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_pdfsaveoptions_annotations As New action_pdfsaveoptions_annotations(0)
        _actions.Add(action_pdfsaveoptions_annotations)
        Dim action_photoshopsaveoptions_annotations As New action_photoshopsaveoptions_annotations(0)
        _actions.Add(action_photoshopsaveoptions_annotations)
        Dim action_tiffsaveoptions_annotations As New action_tiffsaveoptions_annotations(0)
        _actions.Add(action_tiffsaveoptions_annotations)
    End Sub

    Public Class action_pdfsaveoptions_annotations : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overloads Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                                      ByVal scope As Scope, _
                                                      ByVal context As ElementContext, _
                                                      ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only when the preceding accessor step produced a PDF save-options result.
            ' Any other TypeId, including the other two save-option types, gives False.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, _
                                          scope As Scope, _
                                          context As ElementContext, _
                                          accessor As ElementAccessor) As Object
            Dim pdfOptions As Object = accessor.prev.result.Obj
            ' Member access on Object is late-bound, so Annotations is looked up at run time. An
            ' object lacking it raises MissingMemberException here rather than a compile error.
            Dim value As Object = pdfOptions.Annotations
            ' The wrapped boolean is stored on the accessor and marked resolved, and the same
            ' object is returned to the caller.
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_photoshopsaveoptions_annotations : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("photoshopsaveoptions", attributes, PhotoshopPhotoshopSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overloads Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                                      ByVal scope As Scope, _
                                                      ByVal context As ElementContext, _
                                                      ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPhotoshopSaveOptionsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, _
                                          scope As Scope, _
                                          context As ElementContext, _
                                          accessor As ElementAccessor) As Object
            Dim psdOptions As Object = accessor.prev.result.Obj
            Dim value As Object = psdOptions.Annotations
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_tiffsaveoptions_annotations : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overloads Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                                      ByVal scope As Scope, _
                                                      ByVal context As ElementContext, _
                                                      ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, _
                                          scope As Scope, _
                                          context As ElementContext, _
                                          accessor As ElementAccessor) As Object
            Dim tiffOptions As Object = accessor.prev.result.Obj
            ' This is the same late-bound Annotations read, applied to the TIFF save-options
            ' object that passed CanHandle.
            Dim value As Object = tiffOptions.Annotations
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    #End Region
End Class
