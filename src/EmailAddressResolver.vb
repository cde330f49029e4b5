' Exports a resolver that reads EmailAddress from a gallery options object produced by the
' previous step in a chain. Its single action accepts only a previous result typed as gallery
' options. It calls EmailAddress on the underlying object by late binding, converts the value to a
' String and wraps it as a string result. It then marks the accessor resolved. InitializeMetadata
' registers that action, with no parameters, in the inherited _actions list.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class EmailAddressResolver
    Inherits AbstractPhotoshopResolver

    Public class action_galleryoptions_emailaddress
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only an exact gallery options type id on the previous result selects this action.
            If accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim theStuff As Object = accessor.prev.result.Obj
            Dim theStuff1 As Object = theStuff.EmailAddress()
            ' CStr converts the late-bound return value to a String before it is wrapped as a
            ' StringType result.
            accessor.result = StringType.Result(CStr(theStuff1))
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim theAction As IElementResolverAction


        ' No parameters are added, so the action takes none; attribute value 0 is passed to the
        ' constructor.
        theAction = new action_galleryoptions_emailaddress(0)
        _actions.Add(theAction)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "EmailAddress"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopGalleryOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.emailaddress"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "emailaddress"
        End Get
    End Property

End Class
