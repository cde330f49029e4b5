' Supplies the Photoshop color-model type together with two of its constants. The type ids chain
' these resolvers. PsColorModelResolver takes the Photoshop type as its subject and yields a
' result of the color-model type. That color-model type is the subject that psCMYKModel and
' psGrayscaleModel accept, and they return the fixed integers 3 and 1. All three are MEF exports
' and share no state.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' Exported constant resolver for the CMYK model; it is built exactly like the blend-mode
''' constants.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCMYKModelResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCMYKModel"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorModelType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorModelType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 3. The grayscale constant in this file resolves to 1, so the two values
            ' differ.
            Dim modelId As Integer = 3
            Dim outcome As Result = IntegerType.Result(modelId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolormodel.pscmykmodel"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property
End Class
''' <summary>
''' Parent resolver for the color-model type. Its subject is the Photoshop type, and its result is
''' the color-model type itself rather than an integer.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsColorModelResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Flagged System rather than Constant, unlike the two model constants in this file.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.System)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsColorModel"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsColorModelType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Compared with the constants, the ids run the other way: the action starts from
            ' PhotoshopType and produces PhotoshopPsColorModelType, matching SubjectTypeIds and
            ' ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsColorModelType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Builds a bare Result that carries only a type id and no value. That type id equals
            ' the subject type of the two model constants.
            Dim outcome As Result = New Result
            outcome.TypeId = PhotoshopPsColorModelType.Id
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' This id is the prefix of the constant ids, for example
            ' photoshop.pscolormodel.pscmykmodel.
            Return "photoshop.pscolormodel"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses its own image key instead of the constant key used by the model constants.
            Return "pscolormodel"
        End Get
    End Property
End Class
<Export(GetType(IElementResolver))>
Public Class psGrayscaleModelResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psGrayscaleModel"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorModelType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorModelType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 1. As with every constant here, the value comes only from this line,
            ' because the accessor's parameters are never read.
            Dim modelId As Integer = 1
            Dim outcome As Result = IntegerType.Result(modelId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolormodel.psgrayscalemodel"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property
End Class
