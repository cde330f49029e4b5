' Resolves ConstrainProportions as a Boolean on two kinds of open-options subject, EPS options and
' PDF options. InitializeMetadata registers one action per subject, and SubjectTypeIds joins both
' ids in that same order. Each action's CanHandle accepts only the accessor whose prev result
' carries its own type id. Its Execute reads ConstrainProportions by late binding, wraps it with
' BooleanType.Result, and marks the accessor resolved. The MEF Export attribute publishes the
' class as an IElementResolver.
Imports cyrevan.script.common

''' <summary>
''' <see href="http://www.adobe.com/devnet/photoshop/scripting.html#reference">Scripting Reference</see>
''' </summary>
<Global.System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class ConstrainProportionsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' EPS is registered first and PDF second, matching the id order in SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'EPSOpenOptions -- options that specify how to open EPS, Scitex CT, and non-Photoshop files
        Dim epsopenoptionsAction As New action_epsopenoptions_constrainproportions(ResolverActionAttributes.None)
        _actions.Add(epsopenoptionsAction)
        
        'PDFOpenOptions -- settings for opening PDF files
        Dim pdfopenoptionsAction As New action_pdfopenoptions_constrainproportions(ResolverActionAttributes.None)
        _actions.Add(pdfopenoptionsAction)
        
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ConstrainProportions"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Two ids joined with a single comma and no spaces, for example "e,p".
            Return PhotoshopEPSOpenOptionsType.Id & "," & PhotoshopPDFOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.constrainproportions"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constrainproportions"
        End Get
    End Property

    Public Class action_epsopenoptions_constrainproportions
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("epsopenoptions", attributes, PhotoshopEPSOpenOptionsType.Id, BooleanType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the EPS options type id passes this check; PDF subjects are left to the second
            ' action.
            If accessor.prev.result.TypeId = PhotoshopEPSOpenOptionsType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' This is a late-bound read because subject is typed As Object; Execute does not check
            ' the type again, so it relies on CanHandle having accepted the subject.
            Dim result As Object = subject.ConstrainProportions

            ' BooleanType.Result matches BooleanType.Id from ResultTypeIds; the value is stored
            ' before resolved is set.
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_pdfopenoptions_constrainproportions
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, BooleanType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' This read is identical to the EPS action's; the two classes differ only in the key
            ' and the subject type id they accept.
            Dim result As Object = subject.ConstrainProportions

            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
