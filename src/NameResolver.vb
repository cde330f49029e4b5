' Resolves the Name member of eleven Photoshop object kinds for the scripting engine and returns
' it as a string. For nine of those kinds it also accepts an assignment. The exported resolver
' class holds the identity and type metadata, and one nested action per subject kind does the
' work. InitializeMetadata registers the actions, CanHandle picks an action by matching the type
' id of the previous chain result, and Execute reads or writes the wrapped object's Name through
' the shared accessor. Adding another kind takes three matching edits: a new action class, its id
' appended to SubjectTypeIds, and its registration in InitializeMetadata.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The MEF export under the IElementResolver contract lets a composition container find this
''' resolver without any direct reference to the class.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class NameResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Application names can only be read here, unlike most other kinds in this file.
    ''' </summary>
    Public Class action_application_name
        Inherits ElementResolverAction
        ''' <summary>
        ''' The first argument is the subject key. The two ids declare what the action consumes and
        ''' produces, and they agree with the type test in CanHandle and the StringType wrapping in
        ''' Execute.
        ''' </summary>
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only the type id of the preceding chain result is tested. The object itself and the
            ' accessor's read or set mode are not checked, so an assignment aimed at an
            ' application still reaches Execute.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' There is no isSettingValue branch, so any assigned value is ignored. For example, an
            ' application whose Name is "X" yields StringType.Result("X") even during an
            ' assignment.
            Dim obj = accessor.prev.result.Obj
            Dim r = obj.Name
            accessor.result = StringType.Result(r)
            ' Every Execute in this file sets this flag before returning, on each of its branches,
            ' and returns the same value it stored in accessor.result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Art layer names can be read and also assigned.
    ''' </summary>
    Public Class action_artlayer_name
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Selection depends on the previous result's type id alone, so the same accessor can
            ' reach this action in either read or set mode.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' In set mode the name comes from accessor.value.StrVal. The result stays the layer
            ' itself rather than becoming the new string, so the chain keeps pointing at the
            ' layer. For example, a value of "Sky" renames the layer, and accessor.result is still
            ' prev.result.
            If accessor.isSettingValue Then
                Dim objPrev = accessor.prev.result.Obj
                objPrev.Name = accessor.value.StrVal
                accessor.result = accessor.prev.result

            Else
                ' Read path: a layer named "Background" yields StringType.Result("Background").
                Dim obj = accessor.prev.result.Obj
                Dim r = obj.Name
                accessor.result = StringType.Result(r)
            End If
            ' This is placed after the If so that both the read and the write path leave the
            ' accessor resolved.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Channels follow the same read/write pattern as art layers, keyed to the channel type id.
    ''' </summary>
    Public Class action_channel_name
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("channel", attributes, PhotoshopChannelType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopChannelType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' Assigning renames the channel in place and hands the channel result back unchanged.
            If accessor.isSettingValue Then
                Dim objPrev = accessor.prev.result.Obj
                objPrev.Name = accessor.value.StrVal
                accessor.result = accessor.prev.result

            Else
                Dim obj = accessor.prev.result.Obj
                Dim r = obj.Name
                accessor.result = StringType.Result(r)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Documents can be renamed through assignment and can also be read.
    ''' </summary>
    Public Class action_document_name
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' As with layers, an assignment returns the document result rather than the new name
            ' string.
            If accessor.isSettingValue Then
                Dim objPrev = accessor.prev.result.Obj
                objPrev.Name = accessor.value.StrVal
                accessor.result = accessor.prev.result

            Else
                Dim obj = accessor.prev.result.Obj
                Dim r = obj.Name
                accessor.result = StringType.Result(r)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' History states get the same read/write handling, selected by the history state type id.
    ''' </summary>
    Public Class action_historystate_name
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("historystate", attributes, PhotoshopHistoryStateType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopHistoryStateType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' The assigned text is written to the history state's Name, and the previous result is
            ' passed through.
            If accessor.isSettingValue Then
                Dim objPrev = accessor.prev.result.Obj
                objPrev.Name = accessor.value.StrVal
                accessor.result = accessor.prev.result

            Else
                Dim obj = accessor.prev.result.Obj
                Dim r = obj.Name
                accessor.result = StringType.Result(r)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Layer comps use the same get-or-set pattern.
    ''' </summary>
    Public Class action_layercomp_name
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("layercomp", attributes, PhotoshopLayerCompType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerCompType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' In set mode the layer comp itself remains the result. In read mode the result is its
            ' Name wrapped as a string.
            If accessor.isSettingValue Then
                Dim objPrev = accessor.prev.result.Obj
                objPrev.Name = accessor.value.StrVal
                accessor.result = accessor.prev.result

            Else
                Dim obj = accessor.prev.result.Obj
                Dim r = obj.Name
                accessor.result = StringType.Result(r)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Layer sets share the read/write pattern, so renaming a group works the same way as renaming
    ''' an art layer.
    ''' </summary>
    Public Class action_layerset_name
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' The assignment writes StrVal into Name, and accessor.result keeps the layer set for
            ' further steps.
            If accessor.isSettingValue Then
                Dim objPrev = accessor.prev.result.Obj
                objPrev.Name = accessor.value.StrVal
                accessor.result = accessor.prev.result

            Else
                Dim obj = accessor.prev.result.Obj
                Dim r = obj.Name
                accessor.result = StringType.Result(r)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Measurement scale names can only be read, as with the application action.
    ''' </summary>
    Public Class action_measurementscale_name
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("measurementscale", attributes, PhotoshopMeasurementScaleType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopMeasurementScaleType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' There is no isSettingValue check here, so an assignment is never written. The
            ' current name is returned as a string in every case.
            Dim obj = accessor.prev.result.Obj
            Dim r = obj.Name
            accessor.result = StringType.Result(r)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Path items can be renamed through assignment or read.
    ''' </summary>
    Public Class action_pathitem_name
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' Writing keeps the path item as the result. Reading wraps obj.Name with
            ' StringType.Result.
            If accessor.isSettingValue Then
                Dim objPrev = accessor.prev.result.Obj
                objPrev.Name = accessor.value.StrVal
                accessor.result = accessor.prev.result

            Else
                Dim obj = accessor.prev.result.Obj
                Dim r = obj.Name
                accessor.result = StringType.Result(r)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' PDF open options are handled with the same get-or-set pattern, selected by their own type
    ''' id.
    ''' </summary>
    Public Class action_pdfopenoptions_name
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' An assignment sets Name on the options object and passes that object on as the
            ' result.
            If accessor.isSettingValue Then
                Dim objPrev = accessor.prev.result.Obj
                objPrev.Name = accessor.value.StrVal
                accessor.result = accessor.prev.result

            Else
                Dim obj = accessor.prev.result.Obj
                Dim r = obj.Name
                accessor.result = StringType.Result(r)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Text fonts take both branches as well, keyed to the text font type id.
    ''' </summary>
    Public Class action_textfont_name
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("textfont", attributes, PhotoshopTextFontType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope,
                                         context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextFontType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope,
                                        context As ElementContext, accessor As ElementAccessor) As Object
            ' As in the other writable actions, an assignment returns the font result itself, and
            ' a read returns the name string.
            If accessor.isSettingValue Then
                Dim objPrev = accessor.prev.result.Obj
                objPrev.Name = accessor.value.StrVal
                accessor.result = accessor.prev.result

            Else
                Dim obj = accessor.prev.result.Obj
                Dim r = obj.Name
                accessor.result = StringType.Result(r)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Member name reported by the resolver. The lower-case, namespaced key is Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String

        Get
            Return "Name"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String

        Get
            ' Comma-separated list of all eleven subject type ids, in the same order as the
            ' actions registered in InitializeMetadata. This list and the registrations have to be
            ' kept in step by hand.
            Return (PhotoshopApplicationType.Id _
                    + ("," + (PhotoshopArtLayerType.Id _
                            + ("," + (PhotoshopChannelType.Id _
                                    + ("," + (PhotoshopDocumentType.Id _
                                            + ("," + (PhotoshopHistoryStateType.Id _
                                                    + ("," + (PhotoshopLayerCompType.Id _
                                                            + ("," + (PhotoshopLayerSetType.Id _
                                                                    + ("," + (PhotoshopMeasurementScaleType.Id _
                                                                            + ("," + (PhotoshopPathItemType.Id _
                                                                                    + ("," + (PhotoshopPDFOpenOptionsType.Id _
                                                                                            + ("," + PhotoshopTextFontType.Id))))))))))))))))))))
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String

        Get
            ' Declares only the string type, which is what the read branch of every action
            ' produces.
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Type-level key for this resolver. TypeId returns the same value, so instance and
            ' shared lookups agree.
            Return "photoshop.name"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Lower-case form that matches the suffix of Id.
            Return "name"
        End Get
    End Property

    ''' <summary>
    ''' Each action is created with Nothing for its attributes and appended to the inherited
    ''' _actions collection, following the order of SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        Dim a_application_name As New action_application_name(Nothing)
        _actions.Add(a_application_name)

        Dim a_artlayer_name As New action_artlayer_name(Nothing)
        _actions.Add(a_artlayer_name)

        Dim a_channel_name As New action_channel_name(Nothing)
        _actions.Add(a_channel_name)

        Dim a_document_name As New action_document_name(Nothing)
        _actions.Add(a_document_name)

        Dim a_historystate_name As New action_historystate_name(Nothing)
        _actions.Add(a_historystate_name)

        Dim a_layercomp_name As New action_layercomp_name(Nothing)
        _actions.Add(a_layercomp_name)

        Dim a_layerset_name As New action_layerset_name(Nothing)
        _actions.Add(a_layerset_name)

        Dim a_measurementscale_name As New action_measurementscale_name(Nothing)
        _actions.Add(a_measurementscale_name)

        Dim a_pathitem_name As New action_pathitem_name(Nothing)
        _actions.Add(a_pathitem_name)

        Dim a_pdfopenoptions_name As New action_pdfopenoptions_name(Nothing)
        _actions.Add(a_pdfopenoptions_name)

        Dim a_textfont_name As New action_textfont_name(Nothing)
        _actions.Add(a_textfont_name)
    End Sub
End Class
