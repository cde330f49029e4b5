' Stand-in for the scripting host's SDK (cyrevan.script.common): not the host's own code.

''' <summary>
''' What the host hands an action for one element of a chain: the previous element's accessor,
''' the arguments (raw text or a Result; Nothing when absent), and the value being set, if any.
''' The action leaves its outcome in result and resolved.
''' </summary>
Public Class ElementAccessor
    Public Property prev As ElementAccessor
    Public Property result As Result
    Public Property resolved As Boolean
    Public Property isFirst As Boolean
    Public Property isSettingValue As Boolean
    Public Property value As Result

    Public Property param1 As Object
    Public Property param2 As Object
    Public Property param3 As Object
    Public Property param4 As Object
    Public Property param5 As Object
    Public Property param6 As Object
    Public Property param7 As Object
    Public Property param8 As Object
    Public Property param9 As Object
    Public Property param10 As Object
    Public Property param11 As Object
    Public Property param12 As Object

    Public ReadOnly Property hasParam1 As Boolean
        Get
            Return param1 IsNot Nothing
        End Get
    End Property

    ''' <summary>The number of arguments: those set before the first absent one.</summary>
    Private Function ParamCount() As Integer
        Dim params() As Object = {param1, param2, param3, param4, param5, param6, param7, param8, param9, param10, param11, param12}
        Dim count = 0
        While count < params.Length AndAlso params(count) IsNot Nothing
            count += 1
        End While
        Return count
    End Function

    Public Function Has0Params() As Boolean
        Return ParamCount() = 0
    End Function

    Public Function Has1Params() As Boolean
        Return ParamCount() = 1
    End Function

    Public Function Has2Params() As Boolean
        Return ParamCount() = 2
    End Function

    Public Function Has3Params() As Boolean
        Return ParamCount() = 3
    End Function

    Public Function Has4Params() As Boolean
        Return ParamCount() = 4
    End Function

    Public Function Has5Params() As Boolean
        Return ParamCount() = 5
    End Function

    Public Function Has6Params() As Boolean
        Return ParamCount() = 6
    End Function

    Public Function Has7Params() As Boolean
        Return ParamCount() = 7
    End Function
End Class
