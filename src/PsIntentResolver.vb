' Publishes the PsIntent element as a MEF-exported IElementResolver whose subject is the Photoshop
' type. Its only action answers a parameterless access by storing a Result tagged with the intent
' type id on the accessor. That type is the subject of the psPerceptual, psRelativeColorimetric
' and psAbsoluteColorimetric constants, which return 1, 3 and 4.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class PsIntentResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' ResolverActionAttributes.None is used here; the intent constants instead flag their
        ' actions Constant.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsIntent"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsIntentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psintent"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psintent"
        End Get
    End Property


    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsIntentType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any parameter at all makes this action decline; only the bare form is handled.
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The result object is new on every call and carries only the intent type id. It is
            ' written to accessor.result before resolved is set, and the same reference is
            ' returned.
            Dim resultValue As New Result()
            resultValue.TypeId = PhotoshopPsIntentType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
