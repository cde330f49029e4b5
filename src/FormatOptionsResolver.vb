' Reads FormatOptions from JPEG save options and returns it as a format-options-type result.
' InitializeMetadata registers one action for that subject. The resolver's Name, SubjectTypeIds
' and ResultTypeIds describe that same single mapping. Execute depends on late binding to reach
' the property on the untyped previous object.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
    Public Class FormatOptionsResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()

        Dim jpegSaveAction = New action_jpegsaveoptions_formatoptions(Nothing)
        _actions.Add(jpegSaveAction)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "FormatOptions"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return String.Join(",", {PhotoshopJPEGSaveOptionsType.Id})
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' One id, so the joined string is just PhotoshopPsFormatOptionsTypeType.Id, which is
            ' also the output type given to the action's base constructor.
            Return String.Join(",", {PhotoshopPsFormatOptionsTypeType.Id})
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.formatoptions"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "formatoptions"
        End Get
    End Property

    Public Class action_jpegsaveoptions_formatoptions
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("jpegsaveoptions", attributes, PhotoshopJPEGSaveOptionsType.Id, PhotoshopPsFormatOptionsTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a previous result whose TypeId equals the JPEG save options id is handled;
            ' every other type is refused.
            If accessor.prev.result.TypeId = PhotoshopJPEGSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim prevObj As Object = accessor.prev.result.Obj
            ' Late-bound read: a previous object without FormatOptions raises
            ' MissingMemberException at run time. The value is then wrapped, stored and flagged as
            ' resolved.
            Dim psObj = prevObj.FormatOptions
            accessor.result = PhotoshopPsFormatOptionsTypeType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
