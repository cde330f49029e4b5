' Calls Contract on a selection with a numeric amount given as the By parameter, through one
' exported resolver action. InitializeMetadata registers the action and its single By parameter,
' which is typed as a double. Execute reads that argument from param1, parses it to a Double and
' calls Contract on the selection taken from the previous result. The step then hands back the
' selection's own result rather than a new value.
Option Explicit On
Option Strict Off

Imports cyrevan.script.common
Imports System
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class ContractResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_selection_contract = New action_selection_contract(CType(0, ResolverActionAttributes))
        ' By is the only parameter registered, and Execute reads its argument from
        ' accessor.param1.
        Dim resolverparameter_selection_contract_by = New ElementResolverParameter("By", DoubleType.Id, False) : action_selection_contract.Add(resolverparameter_selection_contract_by)
        _actions.Add(action_selection_contract)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Contract"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' SubjectType.Id is declared as the result type, consistent with Execute returning the
            ' incoming selection rather than a computed value.
            Return SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.contract"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "contract"
        End Get
    End Property

    Class action_selection_contract
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopSelectionType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The raw argument is converted with CStr and passed through
            ' ScriptUtils.UndoubleQuotes before parsing. Text that is not a number, such as
            ' "wide", makes Double.Parse throw a FormatException before Contract is called.
            Dim by As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim subject = accessor.prev.result.Obj
            ' Double.Parse uses the invariant culture, so the text "2.5" is read as 2.5
            ' whatever the machine's decimal separator.
            subject.Contract(Double.Parse(by, CultureInfo.InvariantCulture))
            ' Returning the previous result keeps the selection as the value of this step; for
            ' example, By "2" calls Contract(2.0), and the same selection result comes back.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' End Of Action

End Class ' End of Reslver
