' Builds a PointDef value from two script arguments, exported via MEF as an IElementResolver. Like
' PathPointResolver, it does not depend on a previous step's type: its single action matches
' purely on argument count. The constructor and InitializeMetadata set the same attributes value
' on the resolver and its action. Execute constructs the PointDef directly in managed code, with
' no COM object involved, and wraps it as a PointDef result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PointDefResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_params(CType(1280, ResolverActionAttributes)))
    End Sub

    Public Sub New()
        ' The resolver's attributes match the value passed to its action, so both describe the
        ' element the same way.
        m_attributes = CType(1280, ResolverActionAttributes)
    End Sub

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pointdef"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PointDef"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PointDefType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "method"
        End Get
    End Property

    Public Class action_params
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PointDefType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only calls with exactly two arguments match; the previous result's type is not
            ' examined.
            If accessor.Has2Params Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Execute reads param1 and param2 without checking they exist and relies on CanHandle
            ' having required two arguments. Quotes are stripped before the values are parsed.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            ' Double.Parse uses the invariant culture, so "10" and "20.5" give
            ' PointDef(10, 20.5) whatever the locale. Non-numeric text throws FormatException.
            Dim ref As New PointDef(Double.Parse(param1, CultureInfo.InvariantCulture), Double.Parse(param2, CultureInfo.InvariantCulture))

            accessor.result = PointDefType.Result(ref)
            ' Parse failures throw before this line, so resolved is set only when both coordinates
            ' were read.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
