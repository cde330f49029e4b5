' Reads a boolean AntiAlias value from EPS and PDF open-options objects and exposes it as a
' resolvable script element. The MEF-exported resolver lists both subject type ids, declares a
' boolean result, and InitializeMetadata registers one action per subject type. Each action's
' CanHandle compares the previous result's TypeId with its own subject id. Its Execute reads
' AntiAlias from that result's object by late binding and wraps it with BooleanType.Result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class AntiAliasResolver : Inherits AbstractPhotoshopResolver

    #Region "IElementResolver"
    Public Overrides ReadOnly Property Name As String
        Get
            Return "AntiAlias"
        End Get
    End Property

    ''' <summary>
    ''' The two subject ids are joined by a comma, one per action registered below. A new subject
    ''' type needs a new entry here and a matching action.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopEPSOpenOptionsType.Id & "," & _
                   PhotoshopPDFOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property
    #End Region

    #Region "IScriptableElement"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.antialias"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "antialias"
        End Get
    End Property
    #End Region

    #Region "Metadata Actions"
    ''' <summary>
    ''' Registers the EPS and PDF actions with attribute value 0. For a previous result typed
    ''' PhotoshopPDFOpenOptionsType.Id, the EPS action's CanHandle returns False and the PDF
    ''' action's returns True.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_epsopenoptions_antialias As New action_epsopenoptions_antialias(0)
        _actions.Add(action_epsopenoptions_antialias)
        Dim action_pdfopenoptions_antialias As New action_pdfopenoptions_antialias(0)
        _actions.Add(action_pdfopenoptions_antialias)
    End Sub

    Public Class action_epsopenoptions_antialias : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("epsopenoptions", attributes, PhotoshopEPSOpenOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overloads Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                                      ByVal scope As Scope, _
                                                      ByVal context As ElementContext, _
                                                      ByVal accessor As ElementAccessor) As Boolean
            ' Only an EPS open-options result passes. Anything else, including PDF open options,
            ' is left to the other action.
            If accessor.prev.result.TypeId = PhotoshopEPSOpenOptionsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, _
                                          scope As Scope, _
                                          context As ElementContext, _
                                          accessor As ElementAccessor) As Object
            Dim epsOptions As Object = accessor.prev.result.Obj
            ' AntiAlias is looked up on the runtime object by late binding, and
            ' MissingMemberException is raised if it is absent.
            Dim value As Object = epsOptions.AntiAlias
            ' Stores the wrapped boolean on the accessor, flags the step resolved and returns that
            ' same result.
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_pdfopenoptions_antialias : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overloads Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                                      ByVal scope As Scope, _
                                                      ByVal context As ElementContext, _
                                                      ByVal accessor As ElementAccessor) As Boolean
            ' This mirrors the EPS check, but for PDF open-options results.
            If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, _
                                          scope As Scope, _
                                          context As ElementContext, _
                                          accessor As ElementAccessor) As Object
            Dim pdfOptions As Object = accessor.prev.result.Obj
            ' This is the same late-bound AntiAlias read as the EPS action, applied to the PDF
            ' open-options object.
            Dim value As Object = pdfOptions.AntiAlias
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    #End Region
End Class
