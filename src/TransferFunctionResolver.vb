' Registers a script resolver named TransferFunction that reads a boolean TransferFunction
' property from DCS 1, DCS 2 and EPS save-options objects. InitializeMetadata fills the inherited
' _actions list with one nested action per subject type. Each action's CanHandle accepts only when
' the previous element's result carries that action's type id. Its Execute then reads the property
' from that result's wrapped object and stores it on the accessor as a BooleanType result. The
' three action classes differ only in the type id they check and the name they pass to the base
' constructor.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes this class under the IElementResolver contract, so a
''' composition container that imports that contract can find it without a direct reference.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class TransferFunctionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' There is one action for each of the three ids joined in SubjectTypeIds, each with no
        ' attributes. Keep this list and that property in step when a subject type is added or
        ' removed.
        _actions.Add(New action_dcs1_saveoptions_transferfunction(ResolverActionAttributes.None))
        _actions.Add(New action_dcs2_saveoptions_transferfunction(ResolverActionAttributes.None))
        _actions.Add(New action_epssaveoptions_transferfunction(ResolverActionAttributes.None))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "TransferFunction"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The ids are joined with commas and no spaces, so three ids A, B and C give the
            ' single string "A,B,C".
            Return PhotoshopDCS1_SaveOptionsType.Id & "," &
                   PhotoshopDCS2_SaveOptionsType.Id & "," &
                   PhotoshopEPSSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.transferfunction"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "transferfunction"
        End Get
    End Property

    Public Class action_dcs1_saveoptions_transferfunction
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dcs1_saveoptions", attributes, PhotoshopDCS1_SaveOptionsType.Id, BooleanType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            ' Only the type id of the previous step's result decides the match. The wrapped object
            ' itself is never inspected, so Execute depends on that id describing the object
            ' correctly.
            If accessor.prev.result.TypeId = PhotoshopDCS1_SaveOptionsType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' xx is typed Object, so the TransferFunction access on the next line is bound late,
            ' at run time. An object without that member raises MissingMemberException there
            ' rather than failing to compile.
            Dim xx As Object = accessor.prev.result.Obj
            Dim result As Object = xx.TransferFunction

            ' The result is stored on the accessor and marked resolved before it is returned, so
            ' the return value and accessor.result are the same object.
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_dcs2_saveoptions_transferfunction
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dcs2_saveoptions", attributes, PhotoshopDCS2_SaveOptionsType.Id, BooleanType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            ' This is the same test as the DCS 1 action, but against the DCS 2 id, so a DCS 1 or
            ' EPS subject is refused here.
            If accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim xx As Object = accessor.prev.result.Obj
            Dim result As Object = xx.TransferFunction

            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_epssaveoptions_transferfunction
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("epssaveoptions", attributes, PhotoshopEPSSaveOptionsType.Id, BooleanType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            ' This accepts only the EPS save-options id. The base constructor above gets the
            ' matching subject id and BooleanType as the result id.
            If accessor.prev.result.TypeId = PhotoshopEPSSaveOptionsType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim xx As Object = accessor.prev.result.Obj
            Dim result As Object = xx.TransferFunction

            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
