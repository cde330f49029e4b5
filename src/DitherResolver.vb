' Registers a resolver that reads the dither setting from three kinds of option objects and
' returns it as a dither-type result. InitializeMetadata builds one nested action per subject
' type, matching the three ids joined in SubjectTypeIds. When a step is resolved, an action
' accepts the input only if the previous step's result type id equals its own subject id. The
' accepting action's Execute reads Dither from the wrapped object, wraps the value and stores it
' back on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute from System.ComponentModel.Composition lets a composition container
''' discover this class as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class DitherResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Adds the three actions to _actions; none declares parameters, and each is created with
    ''' Nothing for its attributes.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action11 As New action_exportoptionssaveforweb_dither(Nothing)
        _actions.Add(action11)
        Dim action171 As New action_gifsaveoptions_dither(Nothing)
        _actions.Add(action171)
        Dim action201 As New action_indexedconversionoptions_dither(Nothing)
        _actions.Add(action201)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Dither"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' One id per nested action; a subject type added here without a matching action in
            ' InitializeMetadata would have no action whose CanHandle accepts it.
            Return PhotoshopExportOptionsSaveForWebType.Id & "," & PhotoshopGIFSaveOptionsType.Id & "," & PhotoshopIndexedConversionOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsDitherTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.dither"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "dither"
        End Get
    End Property

    ''' <summary>
    ''' Handles export-for-web options input; the base constructor receives the key name, the
    ''' subject id it accepts and the result id it produces.
    ''' </summary>
    Public Class action_exportoptionssaveforweb_dither
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, PhotoshopPsDitherTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type id of the previous result is compared; resolver, scope and context are
            ' not consulted.
            If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim o As Object = accessor.prev.result.Obj
            ' Late-bound read: the Dither member is looked up by name at run time on whatever
            ' object the previous result wraps, so a missing member fails here rather than at
            ' compile time.
            Dim p As Object = o.Dither
            ' The raw value is wrapped as a dither-type result and the resolved flag is set; the
            ' same Result is also the return value.
            accessor.result = PhotoshopPsDitherTypeType.Result(p)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Same shape as the export-for-web action, keyed to GIF save options instead.
    ''' </summary>
    Public Class action_gifsaveoptions_dither
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gifsaveoptions", attributes, PhotoshopGIFSaveOptionsType.Id, PhotoshopPsDitherTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGIFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim o As Object = accessor.prev.result.Obj
            ' Identical late-bound Dither read; only the subject type accepted by CanHandle
            ' differs.
            Dim p As Object = o.Dither
            accessor.result = PhotoshopPsDitherTypeType.Result(p)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Third variant, accepting indexed conversion options as its subject.
    ''' </summary>
    Public Class action_indexedconversionoptions_dither
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("indexedconversionoptions", attributes, PhotoshopIndexedConversionOptionsType.Id, PhotoshopPsDitherTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopIndexedConversionOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim o As Object = accessor.prev.result.Obj
            Dim p As Object = o.Dither
            accessor.result = PhotoshopPsDitherTypeType.Result(p)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
