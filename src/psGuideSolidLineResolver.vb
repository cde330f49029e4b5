' Defines psGuideSolidLine, an integer constant on the PsGuideLineStyle subject, exported through
' MEF as an IElementResolver. Its sole action is registered with the Constant attribute. Whenever
' the access carries no parameters, the action resolves it to the integer 1 held on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class psGuideSolidLineResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psGuideSolidLine"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsGuideLineStyleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' TypeId returns this same string, so the resolver is looked up under its parent
            ' type's key with one more segment.
            Return "photoshop.psguidelinestyle.psguidesolidline"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This key is shared by all constant resolvers here, whatever their subject type.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The argument order is action name, attributes, subject id, result id; swapping the
            ' two ids would invert the mapping the outer class advertises.
            MyBase.New("noparam", attributes, PhotoshopPsGuideLineStyleType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The value 1 pairs with psGuideDashedLine's 2 under the same subject. The result is
            ' assigned before resolved is set, and the returned object is the accessor's result.
            Dim resultValue As Result = IntegerType.Result(1)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
