' Exposes the print-encoding enumeration to scripts. PsPrintEncodingResolver answers a
' parameterless reference on a Photoshop subject with a Result typed as
' PhotoshopPsPrintEncodingType. psJPEGEncodingResolver answers a parameterless reference on that
' type with the integer 2, so a lookup chains from Photoshop to PsPrintEncoding to psJPEGEncoding
' and ends at a number. Each resolver registers one nested action in InitializeMetadata. That
' action's CanHandle gate must pass before its Execute writes the result onto the accessor. Both
' classes are MEF exports under the IElementResolver contract.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' psJPEGEncodingResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psJPEGEncodingResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the only action this class contributes. The flags are combined with Or, so the
    ''' entry carries both Static and Property, unlike the type resolver below, which passes None.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psJPEGEncoding"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPrintEncodingType.Id
        End Get
    End Property

    ''' <summary>
    ''' The dotted identifier is PsPrintEncodingResolver's Id plus Name in lowercase, so
    ''' photoshop.psprintencoding gains .psjpegencoding. TypeId reports this same string.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psprintencoding.psjpegencoding"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' action_noparam
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids passed here mirror SubjectTypeIds and ResultTypeIds
            ' above. If one pair changes without the other, the action and its resolver describe
            ' different types.
            MyBase.New("noparam", attributes, PhotoshopPsPrintEncodingType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Has0Params is the only test, so a reference with any argument list makes this action
            ' decline.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The constant 2 is wrapped as an integer-typed Result, stored on the accessor and
            ' flagged resolved. That same stored object is then returned.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(2)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' PsPrintEncodingResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PsPrintEncodingResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsPrintEncoding"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsPrintEncodingType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psprintencoding"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psprintencoding"
        End Get
    End Property

    ''' <summary>
    ''' action_noparam
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPrintEncodingType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Unlike the constants, this result carries only a TypeId and no number. It serves as
            ' the value whose type psJPEGEncodingResolver's action takes as its subject.
            Dim resultValue As Result = New Result
            resultValue.TypeId = PhotoshopPsPrintEncodingType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
