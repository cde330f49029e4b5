' Reads the ColorConversion setting from a Photoshop PDFSaveOptions object produced by the
' previous step, and returns it as a Boolean result. One nested action is registered. It matches
' only when the previous result carries the PDFSaveOptions type id, and its Execute reads the
' property by late binding. No branch handles assignment, so this resolver only reads the value.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ColorConversionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'PDFSaveOptions.ColorConversion
        Dim action_pdfsaveoptions_colorconversion = New action_pdfsaveoptions_colorconversion(0)
        ' The single action is created with attribute value 0 and covers the one subject type
        ' listed in SubjectTypeIds.
        MyBase._actions.Add(action_pdfsaveoptions_colorconversion)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ColorConversion"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.colorconversion"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "colorconversion"
        End Get
    End Property

    'COLLECTION OF METHODS

    'PDFSaveOptions.ColorConversion
    Public Class action_pdfsaveoptions_colorconversion
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The key "pdfsaveoptions" names the subject kind; the subject is PDFSaveOptions and
            ' the result is Boolean.
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Dispatch checks accessor.prev, the result of the preceding chain element, for the
            ' PDFSaveOptions type id.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' obj is typed Object, so ColorConversion is resolved at run time, and a COM error
            ' here is not caught in this method.
            Dim val = obj.ColorConversion

            ' The returned value is wrapped unchanged under the Boolean type id, so later elements
            ' treat it as a Boolean.
            accessor.result = BooleanType.Result(val)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class
