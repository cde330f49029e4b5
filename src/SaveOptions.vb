' Defines five resolvers that let a script step read a property, call a method or start an
' application on a late-bound COM object. Each resolver registers nested actions in
' InitializeMetadata. An action's CanHandle decides from the previous step's result, and its
' Execute reads accessor.prev.result.Obj, touches one COM member, wraps the outcome in the
' action's result type and sets accessor.resolved. SubjectTypeIds and ResultTypeIds advertise, as
' type id strings, the inputs a resolver accepts and the output it produces. They mirror the ids
' each action passes to its base constructor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes the class under the IElementResolver contract, so a
''' composition container importing that contract discovers it without explicit registration.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class SpotColorsResolver
    Inherits AbstractPhotoshopResolver

#Region "metadata"

    ''' <summary>
    ''' Registers one action per save-options subject type. Each action's CanHandle matches exactly
    ''' one type id, so at most one of the six accepts a given previous result. A previous result of
    ''' any other type is accepted by none of them.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim dcs2Action As New action_dcs2_saveoptions_spotcolors(ResolverActionAttributes.None)
        _actions.Add(dcs2Action)
        Dim pdfAction As New action_pdfsaveoptions_spotcolors(ResolverActionAttributes.None)
        _actions.Add(pdfAction)
        Dim photoshopAction As New action_photoshopsaveoptions_spotcolors(ResolverActionAttributes.None)
        _actions.Add(photoshopAction)
        Dim rawAction As New action_rawsaveoptions_spotcolors(ResolverActionAttributes.None)
        _actions.Add(rawAction)
        Dim sgirgbAction As New action_sgirgbsaveoptions_spotcolors(ResolverActionAttributes.None)
        _actions.Add(sgirgbAction)
        Dim tiffAction As New action_tiffsaveoptions_spotcolors(ResolverActionAttributes.None)
        _actions.Add(tiffAction)
    End Sub
#End Region

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SpotColors"
        End Get
    End Property

    ''' <summary>
    ''' Joins the six subject type ids with commas, e.g. "a,b,c,d,e,f". The order matches the
    ''' actions registered above; keep the two in step when a save-options type is added or removed.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDCS2_SaveOptionsType.Id & "," & PhotoshopPDFSaveOptionsType.Id & "," & _
                   PhotoshopPhotoshopSaveOptionsType.Id & "," & PhotoshopRawSaveOptionsType.Id & "," & _
                   PhotoshopSGIRGBSaveOptionsType.Id & "," & PhotoshopTiffSaveOptionsType.Id

        End Get
    End Property

    ''' <summary>
    ''' Every action of this resolver yields a Boolean result, whatever the subject type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so the id can be read without an instance; TypeId below returns the same string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.spotcolors"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "spotcolors"
        End Get
    End Property

    ''' <summary>
    ''' Covers the DCS 2 save-options subject. The base constructor receives this subject type id
    ''' and the Boolean result id, matching the pair advertised by the resolver.
    ''' </summary>
    Public Class action_dcs2_saveoptions_spotcolors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dcs2_saveoptions", attributes, PhotoshopDCS2_SaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Dispatch looks only at the previous step's result type id. The parameter list is not
            ' examined here, so a call carrying arguments is still accepted.
            If accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Execute assumes CanHandle has already accepted the step, so accessor.prev.result.Obj is
        ''' taken to be the COM save-options object.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim psobj As Object
            psobj = accessor.prev.result.Obj
            Dim result As Object
            ' psobj is declared As Object, so SpotColors is bound by name at run time. If the
            ' wrapped object has no such member, the late-bound call throws, and nothing in this
            ' method catches it.
            result = psobj.SpotColors
            ' BooleanType.Result wraps the raw COM value so later steps see a Boolean-typed
            ' result. Setting resolved marks the step as having produced its value.
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            ' Returns the same object just stored on the accessor, so the caller and the accessor
            ' hold one result.
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Same read pattern as the DCS 2 action, keyed on the PDF save-options type id.
    ''' </summary>
    Public Class action_pdfsaveoptions_spotcolors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only when the previous result carries the PDF save-options type id.
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim psobj As Object
            psobj = accessor.prev.result.Obj
            Dim result As Object
            result = psobj.SpotColors
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Same read pattern, keyed on the native save-options type id.
    ''' </summary>
    Public Class action_photoshopsaveoptions_spotcolors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("photoshopsaveoptions", attributes, PhotoshopPhotoshopSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPhotoshopSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim psobj As Object
            psobj = accessor.prev.result.Obj
            Dim result As Object
            ' Late-bound read of SpotColors on the native save-options object; the value is
            ' wrapped as a Boolean below.
            result = psobj.SpotColors
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Same read pattern, keyed on the raw save-options type id.
    ''' </summary>
    Public Class action_rawsaveoptions_spotcolors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("rawsaveoptions", attributes, PhotoshopRawSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopRawSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim psobj As Object
            psobj = accessor.prev.result.Obj
            Dim result As Object
            result = psobj.SpotColors
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Same read pattern, keyed on the SGI RGB save-options type id.
    ''' </summary>
    Public Class action_sgirgbsaveoptions_spotcolors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("sgirgbsaveoptions", attributes, PhotoshopSGIRGBSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSGIRGBSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim psobj As Object
            psobj = accessor.prev.result.Obj
            Dim result As Object
            result = psobj.SpotColors
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Same read pattern, keyed on the TIFF save-options type id; this is the last of the six
    ''' actions registered in InitializeMetadata.
    ''' </summary>
    Public Class action_tiffsaveoptions_spotcolors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim psobj As Object
            psobj = accessor.prev.result.Obj
            Dim result As Object
            result = psobj.SpotColors
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class StartingSerialResolver
    Inherits AbstractPhotoshopResolver

#Region "metadata"

    ''' <summary>
    ''' A single action covers the one subject type, the batch options object.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_batchoptions_startingserial(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub
#End Region

    Public Overrides ReadOnly Property Name As String
        Get
            Return "StartingSerial"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopBatchOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result is advertised as an integer, which matches what the action's Execute
            ' wraps its value in.
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.startingserial"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "startingserial"
        End Get
    End Property

    Public Class action_batchoptions_startingserial
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only a previous result whose type id is the batch options type; parameters
            ' are not examined.
            If accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim psobj As Object
            psobj = accessor.prev.result.Obj
            Dim result As Object
            ' Late-bound read of StartingSerial. A missing member raises at run time rather than
            ' at compile time.
            result = psobj.StartingSerial
            ' IntegerType.Result receives the raw COM value as it is, with no range or type check
            ' made here.
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class StartResolver
    Inherits AbstractPhotoshopResolver

#Region "metadata"

    ''' <summary>
    ''' The one action takes no declared parameters, which matches the zero-parameter test in its
    ''' CanHandle.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub
#End Region

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Start"
        End Get
    End Property

    ''' <summary>
    ''' Start turns the root subject type into an application result. Later steps whose subject is
    ''' the application type can then run on the value it produces.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.start"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "start"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Unlike every other action in this file, CanHandle ignores the previous result's
            ' type. It accepts only when accessor.Has0Params reports true, so a call with any
            ' argument is refused.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim psobj As Object = Nothing
            Try
                ' CreateObject creates an instance of the COM class registered under that ProgID.
                ' The empty server name means the local machine.
                psobj = CreateObject("Photoshop.Application", "")
                ' Makes the application window visible. An exception from this late-bound
                ' assignment also falls into the Catch.
                psobj.Visible = True
                accessor.result = PhotoshopApplicationType.Result(psobj)
                accessor.resolved = True
            Catch
                accessor.result = Result.Null
                accessor.resolved = True
            Finally
            End Try
            ' Returns either the wrapped application or Result.Null, whichever the Try or Catch
            ' stored.
            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class StrikeThruResolver
    Inherits AbstractPhotoshopResolver

#Region "metadata"

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_textitem_strikethru(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub
#End Region

    Public Overrides ReadOnly Property Name As String
        Get
            Return "StrikeThru"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result type is the strike-through enumeration type, not a Boolean, so the COM
            ' value keeps its enum meaning for later steps.
            Return PhotoshopPsStrikeThruTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.strikethru"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "strikethru"
        End Get
    End Property

    Public Class action_textitem_strikethru
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsStrikeThruTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only a text item as the previous result.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim psobj As Object
            psobj = accessor.prev.result.Obj
            Dim result As Object
            ' Late-bound read of StrikeThru on the text item; the raw value is then wrapped in the
            ' enumeration result type.
            result = psobj.StrikeThru
            accessor.result = PhotoshopPsStrikeThruTypeType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class StrokePathResolver
    Inherits AbstractPhotoshopResolver

#Region "metadata"

    ''' <summary>
    ''' Declares two parameters, Tool then SimulatePressure, both with ObjectType.Id. Execute reads
    ''' them by position as param1 and param2.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_pathitem_strokepath(ResolverActionAttributes.None)
        action.Add(New ElementResolverParameter("Tool", ObjectType.Id, False))
        action.Add(New ElementResolverParameter("SimulatePressure", ObjectType.Id, False))
        _actions.Add(action)
    End Sub
#End Region

    Public Overrides ReadOnly Property Name As String
        Get
            Return "StrokePath"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPathItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Although EmptyType is advertised, Execute passes the path item itself through as the
            ' step's result.
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.strokepath"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "strokepath"
        End Get
    End Property

    Public Class action_pathitem_strokepath
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only a path item as the previous result; how many arguments were given is
            ' decided later, in Execute.
            If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' With one argument, the tool is parsed as an Integer. With two, the second is also
            ' parsed with Boolean.Parse, which accepts only "true" or "false" in any letter case.
            ' Either Parse throws FormatException on other text, e.g. "brush" or "yes".
            If accessor.Has1Params Then
                Dim sparam1 As String
                ' Strips surrounding double quotes, so a quoted literal such as "5" reaches
                ' Integer.Parse as 5.
                sparam1 = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim psobj As Object
                psobj = accessor.prev.result.Obj
                ' Late-bound StrokePath call with the tool value only; the COM method's own
                ' default applies to the pressure argument.
                psobj.StrokePath(Integer.Parse(sparam1))
                ' The path item passes through unchanged, so a further step can act on the same
                ' path.
                accessor.result = accessor.prev.result
                accessor.resolved = True
            ElseIf accessor.Has2Params Then
                Dim sparam1 As String
                sparam1 = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim sparam2 As String
                sparam2 = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim psobj As Object
                psobj = accessor.prev.result.Obj
                ' Both arguments are passed positionally, tool first and pressure second, matching
                ' the declared parameter order.
                psobj.StrokePath(Integer.Parse(sparam1), Boolean.Parse(sparam2))
                accessor.result = accessor.prev.result
                accessor.resolved = True
            End If
            ' If neither the one- nor the two-argument branch runs, resolved is left as it was,
            ' and whatever accessor.result already held is returned.
            Return accessor.result
        End Function

    End Class

End Class
