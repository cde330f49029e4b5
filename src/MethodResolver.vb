' Exports, through MEF as an IElementResolver, a resolver named Method that takes a bitmap
' conversion options object and yields its Method value as a bitmap conversion type result.
' InitializeMetadata builds the one nested action and adds it to _actions. For each step, the
' action's CanHandle checks the type id of the previous step's result, and Execute reads that
' result's object. The identity properties give one subject type id, one result type id, the key
' photoshop.method and the image key method.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class MethodResolver
    Inherits AbstractPhotoshopResolver

    'bitmapconversionoptions

    Public Shadows Class action_bitmapconversionoptions_method
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The two type ids passed here are the same pair that SubjectTypeIds and ResultTypeIds
            ' report below, so change them together.
            MyBase.New("bitmapconversionoptions", attributes, PhotoshopBitmapConversionOptionsType.Id, PhotoshopPsBitmapConversionTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the type id of the previous result is checked; the object it holds is not
            ' inspected here.
            If accessor.prev.result.TypeId = PhotoshopBitmapConversionOptionsType.Id Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim sub_obj = accessor.prev.result.Obj
            Dim sub_result = sub_obj.Method
            ' The raw property value is wrapped by the result type's Result helper, so later steps
            ' see a typed result and not the bare value.
            accessor.result = PhotoshopPsBitmapConversionTypeType.Result(sub_result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()

        'bitmapconversionoptions
        Dim action_bitmapconversionoptions_method = New action_bitmapconversionoptions_method(0)
        ' Zero is passed as the ResolverActionAttributes value.
        _actions.Add(action_bitmapconversionoptions_method)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Method"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopBitmapConversionOptionsType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsBitmapConversionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.method"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "method"
        End Get
    End Property

End Class
