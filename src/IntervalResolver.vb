Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute lets a composition container discover this class as an IElementResolver
''' without any explicit registration.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class IntervalResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' Registers the single action, so the resolver only answers when the previous step
        ' produced presentation options.
        Dim a0 = New action_presentationoptions_interval(0)
        _actions.Add(a0)

    End Sub

    Class action_presentationoptions_interval
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The result is declared as an integer, and Execute wraps with IntegerType to
            ' match.
            MyBase.New("presentationoptions", attributes, PhotoshopPresentationOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' Matches on the type id of the previous step's result, so this element only applies
            ' after a step whose result carries the presentation options id.
            If (accessor.prev.result.TypeId = PhotoshopPresentationOptionsType.Id) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            ' Execute does no type check of its own and reads Interval from whatever Obj holds,
            ' relying on CanHandle having matched first.
            Dim subject = accessor.prev.result.Obj
            ' Passed to IntegerType.Result unchanged. No range check or unit conversion is
            ' made here.
            Dim result = subject.Interval
            accessor.result = IntegerType.Result(result)
            ' Marking the accessor resolved and returning the same wrapped value lets the caller
            ' read the result either way.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class


    Public Overrides ReadOnly Property Name As String
        Get
            Return "Interval"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Presentation options are the only subject. Any other type makes CanHandle return
            ' False.
            Return PhotoshopPresentationOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Shared so the id can be read without an instance; TypeId returns the same string, keeping
    ''' both lookups in step.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.interval"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "interval"
        End Get
    End Property

End Class
