' Reads the red component of an RGB colour object and returns it to scripts as a double result.
' The class is exported via MEF under IElementResolver, and InitializeMetadata registers one
' parameterless action. CanHandle admits the step only when the previous result has the RGB colour
' type id. Execute then reads Red from that result's object and wraps it with DoubleType.Result.
' Id and TypeId return the same key.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop


<Export(GetType(IElementResolver))> _
Public Class RedResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim property_red As New action_rgbcolor_red(ResolverActionAttributes.None)
        Me._actions.Add(property_red)
    End Sub
    Public Class action_rgbcolor_red
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Unlike the camera raw red settings in this document, which use IntegerType, this
            ' action declares a double result, and ResultTypeIds matches it.
            MyBase.New("rgbcolor", attributes, PhotoshopRGBColorType.Id, DoubleType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopRGBColorType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' The read is late-bound through Object, and the value is passed on unconverted.
            Dim rv = subject.Red
            accessor.result = DoubleType.Result(rv)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Red"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopRGBColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.red"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "red"
        End Get
    End Property
End Class
