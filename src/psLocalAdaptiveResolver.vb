' Supplies the integer constant 8 for psLocalAdaptive, a resolver whose subject type is
' PhotoshopPsPaletteTypeType.Id. MEF finds it by the IElementResolver export. Its only action is
' added in InitializeMetadata with the Constant attribute. That action accepts parameterless
' access and writes an IntegerType result to the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psLocalAdaptiveResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLocalAdaptive"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPaletteTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shares the "photoshop.pspalettetype" prefix with psExactResolver, since both take the same
    ''' subject type.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspalettetype.pslocaladaptive"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' The same "constant" image key as the other integer resolvers, whatever value is
            ' returned.
            Return "constant"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim __actionnoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(__actionnoparam)
    End Sub


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPaletteTypeType.Id, IntegerType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The literal 8 is built anew on each call; psExactResolver on this subject gives 1.
            Dim result As Result = IntegerType.Result(8)
            accessor.result = result
            ' The caller can read the outcome from accessor.result or from the return value, since
            ' both hold the same object.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
