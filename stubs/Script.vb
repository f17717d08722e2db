' Stand-in for the game's .NET script host: the script base class, its timers, key and drawing
' events. The game itself is not here; Host.vb plays its part, and each text drawn is printed.

Namespace GTA

    Public Class Script
        Public Event KeyDown(sender As Object, e As KeyEventArgs)
        Public Event PerFrameDrawing(sender As Object, e As GraphicsEventArgs)

        Public ReadOnly Property Player As Player
            Get
                Return World.Player
            End Get
        End Property

        ''' <summary>Lets the game clock run on by ms while the script waits.</summary>
        Public Sub Wait(ms As Integer)
            ' Here Wait only moves the clock on: no timer ticks and no other script runs
            ' meanwhile, whereas in the game Wait pauses the script for that time while the game
            ' goes on.
            Game.Time += ms
        End Sub

        Friend Sub SendKey(key As Keys)
            RaiseEvent KeyDown(Me, New KeyEventArgs(key))
        End Sub

        Friend Sub DrawFrame()
            RaiseEvent PerFrameDrawing(Me, New GraphicsEventArgs())
        End Sub
    End Class

    Public Class Timer
        Friend Shared ReadOnly All As New List(Of Timer)
        Friend Running As Boolean
        Friend Due As Long

        Public Event Tick(sender As Object, e As EventArgs)
        Public Property Interval As Integer

        Public Sub New(interval As Integer)
            Me.Interval = interval
            All.Add(Me)
        End Sub

        Public Sub Start()
            Running = True
            Due = Game.Time + Interval
        End Sub

        Public Sub [Stop]()
            Running = False
        End Sub

        Friend Sub RaiseTick()
            Due = Game.Time + Interval
            RaiseEvent Tick(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class KeyEventArgs
        Inherits EventArgs
        Public ReadOnly Key As Keys

        Public Sub New(key As Keys)
            Me.Key = key
        End Sub
    End Class

    Public Class GraphicsEventArgs
        Inherits EventArgs
        Public ReadOnly Graphics As New Graphics()
    End Class

    Public Enum FontScaling
        ScreenUnits
    End Enum

    Public Class Font
        Public ReadOnly Size As Single
        Public ReadOnly Scaling As FontScaling

        Public Sub New(size As Single, scaling As FontScaling)
            Me.Size = size
            Me.Scaling = scaling
        End Sub
    End Class

    Public Class Graphics
        Public Property Scaling As FontScaling

        Public Sub DrawText(text As String, x As Single, y As Single, font As Font)
            Console.WriteLine("text ""{0}"" at ({1}, {2}) size {3} {4}", text, x, y, font.Size, font.Scaling)
        End Sub
    End Class

End Namespace
