' Exposes an AddSizeAttributes operation on Photoshop gallery-options values to the scripting
' engine, through a MEF export of IElementResolver. InitializeMetadata registers one nested action
' in the inherited _actions list. When an element's preceding result is a gallery-options value,
' CanHandle accepts it. Execute then calls AddSizeAttributes on that value and wraps its return as
' a Boolean result. The read-only properties give the resolver's display name, subject and result
' type ids, identifier and image key.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class AddSizeAttributesResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action is built with an attributes value of 0 and no parameters, since the
        ' AddSizeAttributes call in Execute takes no arguments.
        Dim action_galleryoptions_addsizeattributes As New action_galleryoptions_addsizeattributes(0)
        _actions.Add(action_galleryoptions_addsizeattributes)
    End Sub

    Public Class action_galleryoptions_addsizeattributes
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Accepts only when the element before this one produced a gallery-options value, so
            ' Execute can treat the previous result's object as that subject.
            If (accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id) Then

                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subjectObj = accessor.prev.result.Obj

            Dim funcRtn = subjectObj.AddSizeAttributes()

            accessor.result = BooleanType.Result(funcRtn)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    Public Overrides ReadOnly Property Name As String
        Get
            Return "AddSizeAttributes"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopGalleryOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.addsizeattributes"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "addsizeattributes"
        End Get
    End Property


End Class
