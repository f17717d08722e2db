<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Loads the built scripts into the host stand-in for each test, and plays them with its commands.
''' </summary>
Public MustInherit Class Play
    Protected ReadOnly Host As New Host(GetType(Promo).Assembly.Location)

    ''' <summary>Runs the commands and returns what the game printed meanwhile.</summary>
    Protected Function Run(ParamArray commands As String()) As String
        Dim printed As New IO.StringWriter()
        Dim previous = Console.Out
        Console.SetOut(printed)
        Try
            For Each line In commands
                Host.Execute(line)
            Next
        Finally
            Console.SetOut(previous)
        End Try
        Return printed.ToString()
    End Function

    ''' <summary>The numbers of the things whose lines in the output match pattern, such as "ped (\d+) created".</summary>
    Protected Shared Function Numbers(output As String, pattern As String) As String()
        Return Regex.Matches(output, pattern).Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Protected Shared Function Count(output As String, pattern As String) As Integer
        Return Regex.Matches(output, pattern).Count
    End Function
End Class
