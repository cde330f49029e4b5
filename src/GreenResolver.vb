' Resolves the Green member of an RGB color into a double result for the script engine. MEF
' discovers the class through its IElementResolver export, and InitializeMetadata places its only
' action in _actions. The action matches when the previous step's result has the RGB color type
' id. It then calls Green on that result's object and stores the value, wrapped by
' DoubleType.Result, on the accessor.
#Region "Imports"

Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.photoshop.types

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class GreenResolver
    Inherits AbstractPhotoshopResolver


#Region "Type Resolver Interface Implementations"

    Protected Overrides Sub InitializeMetadata()
        ' Zero is passed as the attributes value, as in the other resolvers of this kind.
        Dim action_rgbcolor_green As New action_rgbcolor_green(0)
        _actions.Add(action_rgbcolor_green)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Green"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopRGBColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.green"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so lookups by class or by instance see the same identifier.
            Return Id
        End Get
    End Property

#End Region

#Region "ImageKeys"

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "green"
        End Get
    End Property

#End Region

    Public Class action_rgbcolor_green
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject id RGB color and result id double must stay in step with SubjectTypeIds and
            ' ResultTypeIds above.
            MyBase.New("rgbcolor", attributes, PhotoshopRGBColorType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any other previous result type, including other color types, yields False here.
            If accessor.prev.result.TypeId = PhotoshopRGBColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subjectObject = accessor.prev.result.Obj
            Dim x As Object = subjectObject.Green()
            ' The raw value from Green is passed to DoubleType.Result unconverted, and that type's
            ' Result factory produces the wrapped result.
            accessor.result = DoubleType.Result(x)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
