Imports Photoshop

''' <summary>
''' Runs each command-line argument as one script chain, in order, and prints its result and what
''' the Photoshop stand-in was asked meanwhile. Exits 1 at the first chain that fails.
''' </summary>
Module Program
    Function Main(args As String()) As Integer
        Dim host As New ScriptHost()
        For i = 0 To args.Length - 1
            Dim before = PhotoshopObject.Recorded.Count
            Try
                Dim r = host.Run(args(i))
                Console.WriteLine("$" & (i + 1) & " " & args(i) & " -> " & If(r.TypeId, "(no type)") & ": " & If(r.AnyVal, "null").ToString())
            Catch ex As Exception
                Console.WriteLine("$" & (i + 1) & " " & args(i) & " failed: " & ex.Message)
                Return 1
            Finally
                For Each recorded In PhotoshopObject.Recorded.Skip(before)
                    Console.WriteLine("    recorded: " & recorded.ToString())
                Next
            End Try
        Next
        Return 0
    End Function
End Module
