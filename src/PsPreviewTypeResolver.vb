' Defines a resolver named PsPreviewType that, for an argument-free call on its subject type,
' produces a Result tagged with the PsPreviewType type id. One action handles the call: CanHandle
' demands zero arguments, and Execute creates the tagged Result, stores it on the accessor and
' flags it resolved. psEightBitTIFF, psMonochromeTIFF and psNoPreview all declare this type id as
' their subject.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute lists the class among the IElementResolver implementations for
''' composition.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class PsPreviewTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action is built with attribute value 0, while each constant resolver here uses 128.
        Dim action = New action_noparam(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsPreviewType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPreviewTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The three preview constants extend this id with their own segment, for example
            ' "photoshop.pspreviewtype.psnopreview".
            Return "photoshop.pspreviewtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pspreviewtype"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPreviewTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a call with no parameters returns True, and every other argument count returns
            ' False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            resultValue = New Result
            ' The Result holds just this type id. That id equals the SubjectTypeIds shared by the
            ' three preview-type constant resolvers.
            resultValue.TypeId = PhotoshopPsPreviewTypeType.Id

            accessor.result = (resultValue)
            ' resolved is set right after result, and Execute hands back the object it stored.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
