' Exposes the PsGridSize element to the script host through a MEF export of IElementResolver. Its
' single nested action accepts an access with no parameters on a Photoshop subject. It returns a
' Result tagged with the grid-size type id, which is the subject type declared by the psNoGrid,
' psSmallGrid, psMediumGrid and psLargeGrid resolvers.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class PsGridSizeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Attributes stay None here, whereas the constant resolvers under this type pass Constant.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsGridSize"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsGridSizeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psgridsize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psgridsize"
        End Get
    End Property


    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids handed to the base must stay equal to the outer
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsGridSizeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' No parameter recheck happens here; only TypeId is set on the new Result, and the
            ' accessor's result is the same object that is returned.
            Dim resultValue As New Result()
            resultValue.TypeId = PhotoshopPsGridSizeType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
