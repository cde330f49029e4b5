' Exposes the HalftoneScreen value of three save-options kinds (DCS1, DCS2 and EPS) as a Boolean
' script element. The MEF Export attribute lets a composition container supply the class as an
' IElementResolver. InitializeMetadata fills the inherited _actions list with one nested action
' per subject type. An action accepts only when the previous element's result carries its own
' subject type id. Execute then reads HalftoneScreen from that result's object, wraps it with
' BooleanType.Result and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HalftoneScreenResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Adds the actions in the same order as the ids in SubjectTypeIds. Each action is built with 0
    ''' for its attributes and declares no parameters.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        Dim dcs1_saveoptions As New action_dcs1_saveoptions_halftonescreen(0)

        _actions.Add(dcs1_saveoptions)

        Dim dcs2_saveoptions As New action_dcs2_saveoptions_halftonescreen(0)

        _actions.Add(dcs2_saveoptions)

        Dim epssaveoptions As New action_epssaveoptions_halftonescreen(0)

        _actions.Add(epssaveoptions)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HalftoneScreen"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The ids are comma-joined with no spaces. Each id here needs a matching action in
            ' InitializeMetadata whose CanHandle tests that same id.
            Return PhotoshopDCS1_SaveOptionsType.Id & "," & PhotoshopDCS2_SaveOptionsType.Id & "," & PhotoshopEPSSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String

        Get
            Return BooleanType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so the id can be read without an instance. TypeId returns this same string, so
    ''' changing it changes both.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.halftonescreen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "halftonescreen"
        End Get
    End Property


    ''' <summary>
    ''' Handles DCS1 save options. The subject id passed to MyBase.New and the id tested in
    ''' CanHandle must stay equal; otherwise the action is registered for one type but accepts
    ''' another.
    ''' </summary>
    Public Class action_dcs1_saveoptions_halftonescreen
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dcs1_saveoptions", attributes, PhotoshopDCS1_SaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Dereferences accessor.prev.result, so a previous element with a result must exist.
            ' Any other subject type makes CanHandle return False.
            If accessor.prev.result.TypeId = PhotoshopDCS1_SaveOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
' HalftoneScreen is read from whatever object the previous element produced. Beyond the type id
' checked in CanHandle, no check is made on that object.
Dim ___res = ___prev.HalftoneScreen
' The raw value goes through BooleanType.Result before it is stored, and that stored result, not
' the raw property, is what Execute returns.
accessor.result = BooleanType.Result(___res)
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Same as the DCS1 action, except that both the registered and the tested subject id are the
    ''' DCS2 save options id.
    ''' </summary>
    Public Class action_dcs2_saveoptions_halftonescreen
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dcs2_saveoptions", attributes, PhotoshopDCS2_SaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.HalftoneScreen
accessor.result = BooleanType.Result(___res)
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' EPS save options variant. Its body matches the two DCS actions, so a change to how
    ''' HalftoneScreen is read must be made in all three.
    ''' </summary>
    Public Class action_epssaveoptions_halftonescreen
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("epssaveoptions", attributes, PhotoshopEPSSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopEPSSaveOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

Dim ___prev = accessor.prev.result.Obj
Dim ___res = ___prev.HalftoneScreen
accessor.result = BooleanType.Result(___res)
accessor.resolved = True

            Return accessor.result
        End Function

    End Class

End Class
