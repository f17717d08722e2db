' Stand-in for the game's script host: loads the built script assembly, creates each Script class
' in it, and plays the game's part from commands read one a line (README.md lists them).

Namespace GTA

    Public Class Host
        Public ReadOnly Scripts As New List(Of Script)

        Public Sub New(assemblyPath As String)
            World.Entities.Clear()
            Timer.All.Clear()
            Game.Time = 0
            World.Player = New Player(World.CreatePed("player", New Vector3()))
            For Each type In Reflection.Assembly.LoadFrom(assemblyPath).GetTypes()
                If type.IsSubclassOf(GetType(Script)) Then Scripts.Add(CType(Activator.CreateInstance(type), Script))
            Next
        End Sub

        Public Shared Sub Main(args As String())
            Dim host As New Host(args(0))
            Dim line = Console.ReadLine()
            Do While line IsNot Nothing
                Try
                    host.Execute(line)
                Catch ex As Exception
                    Console.WriteLine("error: " & ex.Message)
                End Try
                line = Console.ReadLine()
            Loop
        End Sub

        Public Sub Execute(command As String)
            Dim words = command.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            If words.Length = 0 Then Return
            Dim player = World.Player.Character
            Select Case words(0)
                Case "key"
                    Dim key = CType([Enum].Parse(GetType(Keys), words(1), True), Keys)
                    For Each script In Scripts
                        script.SendKey(key)
                    Next
                Case "wait"
                    Run(Integer.Parse(words(1)))
                Case "frame"
                    ' Scripts draw only when this command is given, whereas the game raises
                    ' PerFrameDrawing on every rendered frame by itself.
                    For Each script In Scripts
                        script.DrawFrame()
                    Next
                Case "goto"
                    Dim target As New Vector3(Single.Parse(words(1)), Single.Parse(words(2)), Single.Parse(words(3)))
                    If player.CurrentVehicle Is Nothing Then player.Position = target Else player.CurrentVehicle.Position = target
                Case "enter"
                    Dim nearest = World.Entities.OfType(Of Vehicle)().OrderBy(Function(v) v.Position.DistanceTo(player.Position)).First()
                    player.WarpIntoVehicle(nearest, VehicleSeat.Driver)
                Case "kill"
                    CType(World.Entities(Integer.Parse(words(1)) - 1), Ped).Health = 0
                Case "wanted"
                    World.Player.WantedLevel = Integer.Parse(words(1))
                Case Else
                    Console.WriteLine("unknown command: " & command)
            End Select
        End Sub

        ''' <summary>Runs the game clock on by ms; each started timer ticks whenever its interval falls due.</summary>
        Private Sub Run(ms As Integer)
            Dim until = Game.Time + ms
            Do
                Dim due = Timer.All.Where(Function(t) t.Running AndAlso t.Due <= until).OrderBy(Function(t) t.Due).FirstOrDefault()
                If due Is Nothing Then Exit Do
                Game.Time = Math.Max(Game.Time, due.Due)
                due.RaiseTick()
            Loop
            Game.Time = Math.Max(Game.Time, until)
        End Sub
    End Class

End Namespace
