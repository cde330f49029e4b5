' Builds a new RGB color COM object for the script engine, either left as created or with red,
' green and blue set from three arguments. The resolver registers one action in
' InitializeMetadata. Its CanHandle admits only zero- or three-argument calls, and its Execute
' creates the object through late-bound COM activation and wraps it as an RGB color result. Any
' failure during creation or assignment is swallowed, and Execute then falls back to a null
' result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class RGBColorResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.rgbcolor"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return RGBColorResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "RGBColor"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopRGBColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "method"
        End Get
    End Property

    ''' <summary>
    ''' Registers the single action; it carries the same CreateObject attribute that the constructor
    ''' puts on the resolver itself.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        Dim a1 As New action_params(ResolverActionAttributes.CreateObject)
        _actions.Add(a1)

    End Sub

    Public Sub New()
        m_attributes = ResolverActionAttributes.CreateObject
    End Sub

    Public Class action_params
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopRGBColorType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only zero- and three-argument calls pass this check, matching the branches in
            ' Execute.
            If accessor.Has0Params OrElse accessor.Has3Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, _
                                         context As ElementContext, accessor As ElementAccessor) As Object

            If accessor.Has0Params Then
                Dim rgbcolor As Object = Nothing
                Try
                    ' CreateObject activates a COM class by its ProgID; any failure, such as the
                    ' class not being registered, jumps to the empty Catch and leaves resolved
                    ' False.
                    rgbcolor = CreateObject("Photoshop.RGBColor")
                    accessor.result = PhotoshopRGBColorType.Result(rgbcolor)
                    accessor.resolved = True
                Catch
                End Try
            ElseIf accessor.Has3Params Then
                ' The three arguments are unquoted but kept as text, so they can be tested with
                ' IsNumeric before any parse.
                Dim paramred As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim paramgreen As String = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim paramblue As String = ScriptUtils.UndoubleQuotes(accessor.param3)
                Dim rgbcolor As Object = Nothing
                Try
                    rgbcolor = CreateObject("Photoshop.RGBColor")
                    ' Either all three channels are assigned or none is: with "255", "x", "0" the
                    ' color is still returned, with its channels as the COM object created them.
                    If IsNumeric(paramred) AndAlso IsNumeric(paramgreen) AndAlso IsNumeric(paramblue) Then
                        ' Parsing with the invariant culture reads "12.5" as 12.5 whatever the
                        ' machine's decimal separator. The assignment goes through late binding at
                        ' run time, and an exception there is swallowed like a creation failure.
                        rgbcolor.Red = Double.Parse(paramred, CultureInfo.InvariantCulture)
                        rgbcolor.Green = Double.Parse(paramgreen, CultureInfo.InvariantCulture)
                        rgbcolor.Blue = Double.Parse(paramblue, CultureInfo.InvariantCulture)
                    End If
                    accessor.result = PhotoshopRGBColorType.Result(rgbcolor)
                    accessor.resolved = True
                Catch
                End Try
            End If

            ' Every path resolves: a failed creation yields Result.Null, so
            ' the chain is never left unresolved.
            If Not accessor.resolved Then
                accessor.result = Result.Null
                accessor.resolved = True
            End If

            Return accessor.result
        End Function
    End Class

End Class
