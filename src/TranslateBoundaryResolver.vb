' Moves a selection's boundary by two offsets supplied as script parameters, then passes the same
' selection on so further steps can chain from it. InitializeMetadata declares the DeltaX and
' DeltaY parameters on the single action before registering it. Execute parses both offsets as
' invariant-culture doubles and calls TranslateBoundary on the wrapped selection by late binding.
' It then reuses the previous result as its own.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class TranslateBoundaryResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_selection_translateboundary(ResolverActionAttributes.None)

        ' DeltaX is added before DeltaY, and Execute reads param1 as the X offset and param2 as
        ' the Y offset. Reordering these declarations would swap the axes.
        Dim parameter As New ElementResolverParameter("DeltaX", ObjectType.Id, False)
        action.Add(parameter)

        parameter = New ElementResolverParameter("DeltaY", ObjectType.Id, False)
        action.Add(parameter)

        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "TranslateBoundary"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result type is declared as SubjectType rather than a concrete selection type,
            ' because Execute returns the incoming subject unchanged.
            Return SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.translateboundary"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "translateboundary"
        End Get
    End Property

    Public Class action_selection_translateboundary
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Quotes are stripped, then Double.Parse uses the invariant culture, so "1.5" reads
            ' as 1.5 on every machine, and non-numeric text throws FormatException.
            Dim x As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim y As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim xx As Object = accessor.prev.result.Obj
            ' Both parses run before the call, so if either text is not a number, nothing is
            ' moved. For example, param1 "10" and param2 "-2.5" move the boundary by 10 and -2.5.
            xx.TranslateBoundary(Double.Parse(x, CultureInfo.InvariantCulture), Double.Parse(y, CultureInfo.InvariantCulture))

            ' The previous result object itself is handed on, not a copy. Its type id stays the
            ' selection id, so a following step can act on the same selection.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
