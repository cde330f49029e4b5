' Reads the anti-alias method of a text item and exposes it as a resolvable script element. Its
' result is a PhotoshopPsAntiAliasType value rather than a boolean. The MEF-exported resolver
' accepts only PhotoshopTextItemType subjects and registers one action in InitializeMetadata. That
' action matches on the previous result's TypeId, reads AntiAliasMethod from the underlying object
' by late binding and wraps it with PhotoshopPsAntiAliasType.Result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class AntiAliasMethodResolver : Inherits AbstractPhotoshopResolver

    #Region "IElementResolver"
    Public Overrides ReadOnly Property Name As String
        Get
            Return "AntiAliasMethod"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    ''' <summary>
    ''' The result type is the anti-alias type, so steps chained after this element receive
    ''' PhotoshopPsAntiAliasType results, not BooleanType.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsAntiAliasType.Id
        End Get
    End Property
    #End Region

    #Region "IScriptableElement"
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.antialiasmethod"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "antialiasmethod"
        End Get
    End Property
    #End Region

    #Region "Metadata Actions"
    Protected Overrides Sub InitializeMetadata()
        Dim action_textitem_antialiasmethod As New action_textitem_antialiasmethod(0)
        _actions.Add(action_textitem_antialiasmethod)
    End Sub

    Public Class action_textitem_antialiasmethod : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            ' Declares the text item as subject and the anti-alias type as result, which matches
            ' the outer resolver's SubjectTypeIds and ResultTypeIds.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsAntiAliasType.Id)
        End Sub

        Public Overloads Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                                      ByVal scope As Scope, _
                                                      ByVal context As ElementContext, _
                                                      ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, _
                                          scope As Scope, _
                                          context As ElementContext, _
                                          accessor As ElementAccessor) As Object
            Dim textItem As Object = accessor.prev.result.Obj
            ' This read is late-bound, so the member is resolved at run time on whatever object
            ' the previous step holds. MissingMemberException is raised if the member is absent.
            Dim value As Object = textItem.AntiAliasMethod
            ' The value is wrapped with the anti-alias type's Result, not BooleanType, so the
            ' stored result is consistent with the declared result type.
            accessor.result = PhotoshopPsAntiAliasType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    #End Region
End Class
