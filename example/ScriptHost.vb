Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports System.Text.RegularExpressions
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.resolvers

''' <summary>
''' The host's part, and no more: composes the plug-in's resolvers and result types with MEF and
''' runs script chains such as Photoshop.Start.ActiveDocument.ResizeImage(800, 600).
''' </summary>
Public Class ScriptHost
    <ImportMany(GetType(IElementResolver))>
    Public Property Resolvers As IEnumerable(Of IElementResolver)

    <ImportMany(GetType(IResultType))>
    Public Property ResultTypes As IEnumerable(Of IResultType)

    ''' <summary>The result of each chain run so far: $1 is the first.</summary>
    Public ReadOnly Results As New List(Of Result)

    Public Sub New()
        Dim container As New CompositionContainer(New AssemblyCatalog(GetType(AbstractPhotoshopResolver).Assembly))
        container.ComposeParts(Me)
    End Sub

    ''' <summary>
    ''' Runs one chain, keeps its result as the next $N and answers it. "Chain.Element = value"
    ''' sets the last element. Throws when an element meets a type that no resolver or action takes.
    ''' </summary>
    Public Function Run(chain As String) As Result
        Dim assignAt = IndexOutside(chain, "="c)
        Dim value As Result = Nothing
        If assignAt >= 0 Then
            value = StringType.Result(ScriptUtils.UndoubleQuotes(chain.Substring(assignAt + 1).Trim()))
            chain = chain.Substring(0, assignAt).Trim()
        End If

        Dim elements = SplitOutside(chain, "."c)
        Dim prev As New ElementAccessor With {.result = EmptyType.Result()}
        Dim first = 0
        If elements(0).StartsWith("$") Then
            prev.result = Argument(elements(0))
            first = 1
        End If
        For i = first To elements.Count - 1
            Dim m = Regex.Match(elements(i), "^\s*(\w+)\s*(?:\((.*)\))?\s*$", RegexOptions.Singleline)
            Dim accessor As New ElementAccessor With {.prev = prev, .isFirst = (i = 0)}
            If m.Groups(2).Value.Trim() <> "" Then
                Dim args = SplitOutside(m.Groups(2).Value, ","c)
                For n = 0 To args.Count - 1
                    CallByName(accessor, "param" & (n + 1), CallType.Set, Argument(args(n).Trim()))
                Next
            End If
            If value IsNot Nothing AndAlso i = elements.Count - 1 Then
                accessor.isSettingValue = True
                accessor.value = value
            End If
            If Not Resolve(m.Groups(1).Value, accessor) Then
                Throw New InvalidOperationException("No resolver or action takes the element '" & elements(i) & "' after type '" & prev.result.TypeId & "'.")
            End If
            prev = accessor
        Next
        Results.Add(prev.result)
        Return prev.result
    End Function

    ''' <summary>Runs the first action that takes the element, of the resolvers that take its subject.</summary>
    Private Function Resolve(name As String, accessor As ElementAccessor) As Boolean
        For Each resolver In Resolvers
            If Not String.Equals(resolver.Name, name, StringComparison.OrdinalIgnoreCase) Then Continue For
            If Not resolver.SubjectTypeIds.Split(","c).Contains(accessor.prev.result.TypeId) Then Continue For
            For Each action In resolver.Actions
                If action.CanHandle(resolver, Nothing, Nothing, accessor) Then
                    action.Execute(resolver, Nothing, Nothing, accessor)
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>$N is the result of chain N; any other argument goes on as its raw text.</summary>
    Private Function Argument(text As String) As Object
        If Regex.IsMatch(text, "^\$\d+$") Then Return Results(CInt(text.Substring(1)) - 1)
        Return text
    End Function

    Private Shared Function SplitOutside(text As String, separator As Char) As List(Of String)
        Dim parts As New List(Of String)
        Dim at = IndexOutside(text, separator)
        While at >= 0
            parts.Add(text.Substring(0, at))
            text = text.Substring(at + 1)
            at = IndexOutside(text, separator)
        End While
        parts.Add(text)
        Return parts
    End Function

    ''' <summary>The first place of the character outside double quotes and parentheses, or -1.</summary>
    Private Shared Function IndexOutside(text As String, c As Char) As Integer
        Dim depth = 0, quoted = False
        For i = 0 To text.Length - 1
            If text(i) = """"c Then
                quoted = Not quoted
            ElseIf Not quoted Then
                If text(i) = "("c Then depth += 1
                If text(i) = ")"c Then depth -= 1
                If text(i) = c AndAlso depth = 0 Then Return i
            End If
        Next
        Return -1
    End Function
End Class
