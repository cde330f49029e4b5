' Exposes the Height of six object kinds as a numeric script element: contact sheet options,
' documents, EPS, PDF and raw format open options, and text items. InitializeMetadata registers
' one nested action per kind in the inherited _actions list, in the same order as SubjectTypeIds.
' Each action accepts only when the previous element's result carries its own subject type id,
' then reads Height from that result's object and wraps it. Contact sheet and raw format options
' give an integer, and the other four give a double, so ResultTypeIds lists two ids.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HeightResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Six actions, one per subject type. Which result type each one yields is fixed in its own
    ''' constructor and Execute, not here.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        Dim contactsheetoptions As New action_contactsheetoptions_height(0)

        _actions.Add(contactsheetoptions)

        Dim document As New action_document_height(0)

        _actions.Add(document)

        Dim epsopenoptions As New action_epsopenoptions_height(0)

        _actions.Add(epsopenoptions)

        Dim pdfopenoptions As New action_pdfopenoptions_height(0)

        _actions.Add(pdfopenoptions)

        Dim rawformatopenoptions As New action_rawformatopenoptions_height(0)

        _actions.Add(rawformatopenoptions)

        Dim textitem As New action_textitem_height(0)

        _actions.Add(textitem)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Height"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Six comma-joined ids, one per action, in registration order.
            Return PhotoshopContactSheetOptionsType.Id & "," & PhotoshopDocumentType.Id & "," & PhotoshopEPSOpenOptionsType.Id & "," & PhotoshopPDFOpenOptionsType.Id & "," & PhotoshopRawFormatOpenOptionsType.Id & "," & PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String

        Get
            ' Lists the distinct result types, not one per subject: two ids for six actions. For
            ' example, a document subject matches action_document_height and yields a double,
            ' while a raw format open options subject yields an integer.
            Return IntegerType.Id & "," & DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.height"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "height"
        End Get
    End Property


    ''' <summary>
    ''' Integer-result action. The IntegerType.Id passed to MyBase.New must agree with the
    ''' IntegerType.Result in Execute.
    ''' </summary>
    Public Class action_contactsheetoptions_height
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.Height
' Integer wrapping here, unlike the document action below, which uses DoubleType for a property of
' the same name.
accessor.result = IntegerType.Result(___res)
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Document variant, which declares and returns a double.
    ''' </summary>
    Public Class action_document_height
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.Height
' DoubleType.Result keeps the stored value in line with the DoubleType.Id declared in this
' action's constructor.
accessor.result = DoubleType.Result(___res)
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' EPS open options variant, with the same body as the document action and a double result.
    ''' </summary>
    Public Class action_epsopenoptions_height
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("epsopenoptions", attributes, PhotoshopEPSOpenOptionsType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopEPSOpenOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.Height
accessor.result = DoubleType.Result(___res)
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' PDF open options variant, with the same body and a double result.
    ''' </summary>
    Public Class action_pdfopenoptions_height
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.Height
accessor.result = DoubleType.Result(___res)
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Raw format open options variant. Like the contact sheet action, it declares and returns an
    ''' integer.
    ''' </summary>
    Public Class action_rawformatopenoptions_height
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("rawformatopenoptions", attributes, PhotoshopRawFormatOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopRawFormatOpenOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.Height
accessor.result = IntegerType.Result(___res)
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Text item variant, with a double result matching the document, EPS and PDF actions.
    ''' </summary>
    Public Class action_textitem_height
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Each action tests only its own subject id, so at most one of the six accepts a given
            ' previous result as long as those ids differ.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.Height
accessor.result = DoubleType.Result(___res)
' Resolved is set after the result is stored. All six actions end with these same two steps, so a
' change to one usually belongs in all.
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
