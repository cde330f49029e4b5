' Reads the pixel length of a measurement scale object and returns it to scripts as an integer
' element. The resolver and its single action name PhotoshopMeasurementScaleType as the subject
' and IntegerType as the result. canHandle admits the element only after one whose result has the
' measurement scale type id. execute then reads the property from that result's object through
' late binding, wraps it and stores it on the accessor.
Imports System.ComponentModel.Composition

''' <summary>
''' PixelLength resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PixelLengthResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PixelLength"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Kept equal to the id used in the action constructor and in canHandle.
            Return PhotoshopMeasurementScaleType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pixellength"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so the static and instance ids never differ.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' One action with no declared parameters, so the element takes no arguments.
        Dim action As New action_measurementscale_pixellength(common.ResolverActionAttributes.None)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pixellength"
        End Get
    End Property

    ''' <summary>
    ''' PixelLength resolver that handles (measurementscale)
    ''' </summary>
    Public Class action_measurementscale_pixellength
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' The action name "measurementscale" matches the subject kind. The ids repeat the
            ' outer declarations.
            MyBase.New("measurementscale", attributes, PhotoshopMeasurementScaleType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' can I handle
        ''' </summary>
        ''' <param name="resolver">resolver</param>
        ''' <param name="scope">scope</param>
        ''' <param name="context">context</param>
        ''' <param name="accessor">accessor</param>
        ''' <returns>True if can</returns>
        Public Overrides Function canHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean

            ' Reads accessor.prev directly, so this element needs a previous element whose result
            ' is already set.
            If accessor.prev.result.typeId = PhotoshopMeasurementScaleType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' execute resolver
        ''' </summary>
        ''' <param name="resolver">resolver</param>
        ''' <param name="scope">scope</param>
        ''' <param name="context">context</param>
        ''' <param name="accessor">accessor</param>
        ''' <returns>result</returns>
        Public Overrides Function execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim o As Object = accessor.prev.result.obj
            ' Late-bound read, resolved at run time against the previous element's object.
            Dim v As Object = o.PixelLength
            ' The untyped value is passed to IntegerType.Result, so any narrowing or conversion
            ' happens in that wrapper.
            accessor.result = cyrevan.script.common.IntegerType.Result(v)
            ' Set only after the result is assigned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
