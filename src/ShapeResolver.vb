' Reads the halftone shape of a bitmap conversion options object as a script element. The result
' is typed by PhotoshopPsBitmapHalfToneTypeType rather than as a plain number. InitializeMetadata
' registers one parameterless action. CanHandle accepts only a preceding bitmap-conversion-options
' result. Execute reads the value and wraps it in that enumeration result type.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ShapeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' No parameters are attached, so the action depends only on the subject passed along from the
    ''' previous element.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' photoshop.bitmapconversionoptions.property
        Dim actionbitmapconversionoptionsshape As action_bitmapconversionoptions_shape = New action_bitmapconversionoptions_shape(0)
        _actions.Add(actionbitmapconversionoptionsshape)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Shape"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopBitmapConversionOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsBitmapHalfToneTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.shape"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "shape"
        End Get
    End Property

    Public Class action_bitmapconversionoptions_shape
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Unlike the neighbouring integer and boolean readers, the result type id here is
            ' PhotoshopPsBitmapHalfToneTypeType.Id, matching ResultTypeIds.
            MyBase.New("bitmapconversionoptions", attributes, PhotoshopBitmapConversionOptionsType.Id, PhotoshopPsBitmapHalfToneTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The check is an exact comparison against the bitmap conversion options type id; any
            ' other subject returns False.
            If accessor.prev.result.TypeId = PhotoshopBitmapConversionOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim rawResult As Object = accessor.prev.result.Obj
            ' The late-bound property read returns an Object, which
            ' PhotoshopPsBitmapHalfToneTypeType.Result then wraps, so downstream elements see the
            ' enumeration type rather than a raw value.
            Dim r As Object = rawResult.Shape
            accessor.result = PhotoshopPsBitmapHalfToneTypeType.Result(r)
            ' Setting resolved after assigning result keeps the accessor consistent with the value
            ' returned below.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
