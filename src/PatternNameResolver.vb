' Reads the PatternName setting from Photoshop bitmap-conversion options and returns it as a
' string result, exported via MEF as an IElementResolver. InitializeMetadata registers one action.
' That action matches when the previous result carries the bitmap-conversion-options type id.
' Execute fetches the property by late binding and converts it with CStr before wrapping, so later
' steps receive an ordinary string rather than a Photoshop-specific type.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PatternNameResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_bitmapconversionoptions_patternname(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PatternName"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopBitmapConversionOptionsType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.patternname"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "patternname"
        End Get
    End Property

    Public Class action_bitmapconversionoptions_patternname
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("bitmapconversionoptions", attributes, PhotoshopBitmapConversionOptionsType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's type id is compared; arguments are not inspected.
            If accessor.prev.result.TypeId = PhotoshopBitmapConversionOptionsType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound read on Object; a missing member throws at run time.
            Dim res As Object = obj.PatternName
            ' CStr turns the returned value into a String. A value that cannot be converted raises
            ' InvalidCastException, leaving the accessor unresolved.
            accessor.result = StringType.Result(CStr(res))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
