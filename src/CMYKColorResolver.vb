' Provides a CMYKColor script method on the Photoshop subject that creates a new Photoshop
' CMYKColor COM object, either blank or with its four components set from script arguments. The
' single nested action accepts calls with zero or four parameters. Execute picks its branch by
' parameter count, creates the object by late binding and wraps it as a CMYKColor result. An
' exception in either branch is swallowed, and the closing check then resolves the accessor to
' Result.Null.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class CMYKColorResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_params = New action_params(ResolverActionAttributes.Method)
        MyBase._actions.Add(action_params)
    End Sub

    Public Sub New()
        m_attributes = ResolverActionAttributes.Method
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "CMYKColor"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopCMYKColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.cmykcolor"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "method"
        End Get
    End Property

    Public Class action_params
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The "noparam" key covers both the zero- and four-argument forms; the subject is
            ' Photoshop and the result is CMYKColor.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopCMYKColorType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Any other argument count, such as one or three, makes this action decline the call.
            If accessor.Has0Params OrElse accessor.Has4Params Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            If accessor.Has0Params Then
                Dim color As Object = Nothing

                Try
                    color = CreateObject("Photoshop.CMYKColor")
                    accessor.result = PhotoshopCMYKColorType.Result(color)
                    accessor.resolved = True
                Catch
                Finally

                End Try
            ElseIf accessor.Has4Params Then
                ' Arguments map in order to cyan, magenta, yellow and black, and each is passed
                ' through UndoubleQuotes before the numeric check.
                Dim cyan = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim magenta = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim yellow = ScriptUtils.UndoubleQuotes(accessor.param3)
                Dim black = ScriptUtils.UndoubleQuotes(accessor.param4)
                Dim color As Object = Nothing

                Try
                    color = CreateObject("Photoshop.CMYKColor")

                    ' Components are set only when all four values pass IsNumeric; for arguments
                    ' like (10, 20, "x", 5) nothing is assigned, and the new object is still
                    ' returned with whatever values it starts with.
                    If IsNumeric(cyan) AndAlso
                        IsNumeric(magenta) AndAlso
                        IsNumeric(yellow) AndAlso
                        IsNumeric(black) Then
                        ' Double.Parse reads the values under the invariant culture, so "12.5"
                        ' is 12.5 whatever the system's number format.
                        color.Cyan = Double.Parse(cyan, CultureInfo.InvariantCulture)
                        color.Magenta = Double.Parse(magenta, CultureInfo.InvariantCulture)
                        color.Yellow = Double.Parse(yellow, CultureInfo.InvariantCulture)
                        color.Black = Double.Parse(black, CultureInfo.InvariantCulture)
                    End If

                    ' The color is wrapped whether or not its components were set, so a
                    ' non-numeric argument does not produce a null result.
                    accessor.result = PhotoshopCMYKColorType.Result(color)
                    accessor.resolved = True
                Catch
                Finally

                End Try
            End If

            ' The accessor is still unresolved here when CreateObject or a Double.Parse threw; the
            ' null result keeps it from being returned unresolved.
            If Not accessor.resolved Then
                accessor.result = Result.Null
                accessor.resolved = True
            End If

            Return accessor.result
        End Function
    End Class

End Class
