' Resolves a Colors value on three kinds of subject object and produces an integer result for
' each. InitializeMetadata registers one nested action per subject type in the inherited _actions
' list, and SubjectTypeIds lists those same three ids. When resolving, each action's CanHandle
' looks only at the type id of the accessor's prev result. Execute then reads Colors from that
' result's object through late binding, wraps the value with IntegerType.Result, and stores it on
' the accessor. The MEF Export attribute publishes the class as an IElementResolver, so a
' composition container can find it without a direct reference.
Imports cyrevan.script.common

''' <summary>
''' <see href="http://www.adobe.com/devnet/photoshop/scripting.html#reference">Scripting Reference</see>
''' </summary>
<Global.System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class ColorsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Each action covers exactly one subject type. A new subject type needs both a new action here
    ''' and its id appended to SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'ExportOptionsSaveForWeb -- settings for the Save for Web command
        Dim exportoptionssaveforwebAction As New action_exportoptionssaveforweb_colors(ResolverActionAttributes.None)
        _actions.Add(exportoptionssaveforwebAction)
        
        'GIFSaveOptions -- settings exported when saving files in the GIF format
        Dim gifsaveoptionsAction As New action_gifsaveoptions_colors(ResolverActionAttributes.None)
        _actions.Add(gifsaveoptionsAction)
        
        'IndexedConversionOptions -- settings for indexed color conversion
        Dim indexedconversionoptionsAction As New action_indexedconversionoptions_colors(ResolverActionAttributes.None)
        _actions.Add(indexedconversionoptionsAction)
        
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Colors"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The ids are joined with a bare comma and no spaces, in the same order the actions
            ' are registered; three ids a, b and c give "a,b,c".
            Return PhotoshopExportOptionsSaveForWebType.Id & "," & PhotoshopGIFSaveOptionsType.Id & "," & PhotoshopIndexedConversionOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared so callers can name this resolver's id without an instance; TypeId returns the same
    ''' value, so the static id and the instance id always agree.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.colors"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "colors"
        End Get
    End Property

    Public Class action_exportoptionssaveforweb_colors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base arguments are the action key, the caller's attributes, the subject type id
            ' the action accepts and the result type id it produces; these should stay in step
            ' with CanHandle and Execute.
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, IntegerType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the prev result's type id decides the answer; resolver, scope and context are
            ' ignored. If prev or prev.result is null, this line throws instead of returning
            ' False.
            If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' subject is typed As Object, so Colors is looked up by name at runtime, and an object
            ' without that member fails with a MissingMemberException. Execute does not repeat the
            ' type check, so it depends on CanHandle having accepted the subject first.
            Dim result As Object = subject.Colors

            ' The wrapped value is stored before resolved is set to True, so any reader that sees
            ' the flag also finds the result; the same object is returned.
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_gifsaveoptions_colors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gifsaveoptions", attributes, PhotoshopGIFSaveOptionsType.Id, IntegerType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGIFSaveOptionsType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' This action differs from the save-for-web one only in the accepted type id and the
            ' key passed to the base constructor; the late-bound Colors read is identical.
            Dim result As Object = subject.Colors

            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_indexedconversionoptions_colors
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("indexedconversionoptions", attributes, PhotoshopIndexedConversionOptionsType.Id, IntegerType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopIndexedConversionOptionsType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            Dim result As Object = subject.Colors

            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
