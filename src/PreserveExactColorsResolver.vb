' Reads PreserveExactColors from two Photoshop option types, GIF save options and indexed
' conversion options, and returns it as a boolean element. InitializeMetadata registers one action
' per subject type. During evaluation, the action whose CanHandle matches the previous result's
' type id runs. Both actions read the property and wrap it with BooleanType in the same way; they
' differ only in the subject type they accept and the name they pass to the base constructor.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PreserveExactColorsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Adds one action for each subject type in SubjectTypeIds; both actions share the boolean
        ' result type.
        _actions.Add(New action_gifsaveoptions_preserveexactcolors(0))
        _actions.Add(New action_indexedconversionoptions_preserveexactcolors(0))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PreserveExactColors"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Comma-joined ids in the same order as the actions added above, so adding a subject
            ' type means adding both an id here and an action there.
            Return PhotoshopGIFSaveOptionsType.Id + "," + PhotoshopIndexedConversionOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.preserveexactcolors"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "preserveexactcolors"
        End Get
    End Property

    'gifsaveoptions -> boolean
    Public Class action_gifsaveoptions_preserveexactcolors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gifsaveoptions", attributes, PhotoshopGIFSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only the GIF save options type id; a subject with the indexed conversion
            ' options type fails here and is matched by the second action instead.
            If accessor.prev.result.TypeId = PhotoshopGIFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' Reads the same property name as the indexed conversion action, so both actions
            ' produce the same kind of boolean result.
            Dim result = obj.PreserveExactColors
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    'indexedconversionoptions -> boolean
    Public Class action_indexedconversionoptions_preserveexactcolors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("indexedconversionoptions", attributes, PhotoshopIndexedConversionOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only the indexed conversion options type id, the counterpart of the GIF
            ' check above.
            If accessor.prev.result.TypeId = PhotoshopIndexedConversionOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim result = obj.PreserveExactColors
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
