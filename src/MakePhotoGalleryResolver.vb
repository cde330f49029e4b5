' Makes the photo-gallery command of an application object callable from scripts, and exports it
' through MEF as an IElementResolver. InitializeMetadata declares one action that takes an input
' folder, an output folder and options. CanHandle passes the step on only when the previous result
' is an application. Execute unwraps or quote-strips each value, makes a late-bound call to
' MakePhotoGallery on that application and wraps its return as a string.
Imports System
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class MakePhotoGalleryResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The parameters are registered in the order param1 to param3 used by Execute, so InputFolder,
    ''' OutputFolder and Options must stay in this sequence.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeMetadata()
        Dim _action As New action_application_makephotogallery(ResolverActionAttributes.None)

        Dim param_InputFolder As New ElementResolverParameter("InputFolder", ObjectType.Id, False)
        _action.Add(param_InputFolder)
        ' OutputFolder is the only parameter declared StringType, which is why Execute reads it
        ' with no Result check.
        Dim param_OutputFolder As New ElementResolverParameter("OutputFolder", StringType.Id, False)
        _action.Add(param_OutputFolder)
        Dim param_Options As New ElementResolverParameter("Options", ObjectType.Id, False)
        _action.Add(param_Options)
        _actions.Add(_action)
    End Sub
    Public Overloads Overrides ReadOnly Property Name() As String
        Get
            Return "MakePhotoGallery"
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property
    Public Overloads Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.makephotogallery"
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "makephotogallery"
        End Get
    End Property

    Public Class action_application_makephotogallery
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the preceding result's type id is compared. A path item or a selection in front
            ' of this step makes it return False.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Each text value has its quotes stripped and is passed on as a string; a Result
            ' from an earlier step for InputFolder or Options passes on its object.
            Dim inputfolder As Object = accessor.param1
            If TypeOf inputfolder Is Result Then inputfolder = CType(inputfolder, Result).AnyVal Else inputfolder = ScriptUtils.UndoubleQuotes(inputfolder)
            ' No AnyVal branch applies here. The output folder is always the quote-stripped value,
            ' held in a String variable.
            Dim outputfolder As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim options As Object = accessor.param3
            If TypeOf options Is Result Then options = CType(options, Result).AnyVal Else options = ScriptUtils.UndoubleQuotes(options)

            Dim self As Object = accessor.prev.result.Obj
            ' self is Object, so MakePhotoGallery binds at run time with three arguments. A member
            ' that is absent or has a different shape throws at this point.
            Dim resultObject = self.MakePhotoGallery(inputfolder, outputfolder, options)
            ' The return value is wrapped as a string result, matching the StringType id passed to
            ' the base constructor.
            accessor.result = StringType.Result(resultObject)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
