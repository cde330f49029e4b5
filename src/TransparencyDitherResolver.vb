' Reads the TransparencyDither setting from a save-for-web export-options object and returns it as
' a PhotoshopPsDitherTypeType result. InitializeMetadata registers one action for that single
' subject type. The action's CanHandle checks the previous result's type id. Its Execute reads the
' property by late binding and stores the wrapped enum value on the accessor with the resolved
' flag set.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class TransparencyDitherResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_exportoptionssaveforweb_transparencydither(ResolverActionAttributes.None))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "TransparencyDither"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopExportOptionsSaveForWebType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result id is the dither-type wrapper rather than IntegerType, so later steps see
            ' an enum-typed value, unlike the integer result of TransparencyAmountResolver on the
            ' same subject.
            Return PhotoshopPsDitherTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.transparencydither"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "transparencydither"
        End Get
    End Property

    Public Class action_exportoptionssaveforweb_transparencydither
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, PhotoshopPsDitherTypeType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            ' This is the same subject id TransparencyAmountResolver accepts. Matching still
            ' depends only on the type id, not on the object's members.
            If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim xx As Object = accessor.prev.result.Obj
            ' This is a late-bound property read. A wrapped object without TransparencyDither
            ' raises MissingMemberException at run time.
            Dim result As Object = xx.TransparencyDither

            ' The raw value is passed unchanged to PhotoshopPsDitherTypeType.Result. The accessor
            ' is marked resolved only after that wrapping succeeds.
            accessor.result = PhotoshopPsDitherTypeType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
