' Stand-in for the game world of the script host's API: a flat world whose ground lies at Z = 0,
' with peds, vehicles, blips and checkpoints that keep their state. Each change a player would see
' on the screen is printed as one line; the game's AI, physics and rendering are not rebuilt.

Namespace GTA

    Public Structure Vector3
        Public X, Y, Z As Single

        Public Sub New(x As Single, y As Single, z As Single)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Function DistanceTo(other As Vector3) As Single
            Return CSng(Math.Sqrt((X - other.X) ^ 2 + (Y - other.Y) ^ 2 + (Z - other.Z) ^ 2))
        End Function

        Public Function ToGround() As Vector3
            Return New Vector3(X, Y, 0)
        End Function

        ''' <summary>A point at the given distance from this one, in a random direction on the level.</summary>
        Public Function Around(distance As Single) As Vector3
            Dim angle = World.Random.NextDouble() * 2 * Math.PI
            Return New Vector3(CSng(X + distance * Math.Cos(angle)), CSng(Y + distance * Math.Sin(angle)), Z)
        End Function

        Public Overrides Function ToString() As String
            Return String.Format("({0}, {1}, {2})", X, Y, Z)
        End Function
    End Structure

    Public NotInheritable Class World
        ''' <summary>Everything created in this game, numbered from 1 in order of creation.</summary>
        Friend Shared ReadOnly Entities As New List(Of Entity)
        Friend Shared Player As Player
        Friend Shared ReadOnly Random As New Random()

        Public Shared Function CreatePed(model As String, position As Vector3) As Ped
            Return New Ped(model, position)
        End Function

        Public Shared Function CreateVehicle(model As String, position As Vector3) As Vehicle
            Return New Vehicle(model, position)
        End Function
    End Class

    Public NotInheritable Class Game
        ''' <summary>The game clock in milliseconds.</summary>
        Friend Shared Time As Long

        Public Shared Sub FadeScreenOut(ms As Integer)
            ' Only prints and returns at once, whereas the game darkens the screen over ms and
            ' keeps it dark until a fade in.
            Console.WriteLine("screen fades out in {0} ms", ms)
        End Sub

        Public Shared Sub FadeScreenIn(ms As Integer)
            Console.WriteLine("screen fades in in {0} ms", ms)
        End Sub
    End Class

    Public Class Player
        Public ReadOnly Character As Ped
        Private wanted As Integer

        Friend Sub New(character As Ped)
            Me.Character = character
        End Sub

        Public Property WantedLevel As Integer
            Get
                Return wanted
            End Get
            Set(value As Integer)
                If value <> wanted Then Console.WriteLine("wanted level {0}", value)
                wanted = value
            End Set
        End Property
    End Class

    Public MustInherit Class Entity
        Public ReadOnly Number As Integer
        Private pos As Vector3
        Public Property Heading As Single

        Protected Sub New(position As Vector3, what As String)
            World.Entities.Add(Me)
            Number = World.Entities.Count
            pos = position
            Report("created at " & position.ToString() & what)
        End Sub

        Public ReadOnly Property Exists As Boolean
            Get
                Return World.Entities(Number - 1) Is Me
            End Get
        End Property

        Public Overridable Property Position As Vector3
            Get
                Return pos
            End Get
            Set(value As Vector3)
                pos = value
            End Set
        End Property

        Public Overridable Sub Delete()
            If Not Exists Then Return
            World.Entities(Number - 1) = Nothing
            Report("deleted")
        End Sub

        Friend Sub Report(text As String)
            Console.WriteLine("{0} {1} {2}", [GetType]().Name.ToLower(), Number, text)
        End Sub
    End Class

    Public Enum RelationshipGroup
        Mission_1
    End Enum

    Public Enum VehicleSeat
        Driver
        LeftRear
        RightRear
    End Enum

    Public Class Ped
        Inherits Entity
        Public ReadOnly Weapons As New WeaponCollection()
        Public ReadOnly Task As PedTasks
        Public Property RelationshipGroup As RelationshipGroup
        Public Property AlwaysDiesOnLowHealth As Boolean
        Public Property WillDoDrivebys As Boolean
        Public Property CurrentRoom As String
        Private hp As Integer = 100
        Private seat As VehicleSeat
        Private vehicle As Vehicle

        Friend Sub New(model As String, position As Vector3)
            MyBase.New(position, " (" & model & ")")
            Task = New PedTasks(Me)
        End Sub

        Public Property Health As Integer
            Get
                Return hp
            End Get
            Set(value As Integer)
                If value <= 0 AndAlso hp > 0 Then Report("dies")
                hp = value
            End Set
        End Property

        Public ReadOnly Property isDead As Boolean
            Get
                Return hp <= 0
            End Get
        End Property

        Public ReadOnly Property CurrentVehicle As Vehicle
            Get
                Return vehicle
            End Get
        End Property

        ''' <summary>In a vehicle the ped is where it is; placing him elsewhere takes him out.</summary>
        Public Overrides Property Position As Vector3
            Get
                Return If(vehicle Is Nothing, MyBase.Position, vehicle.Position)
            End Get
            Set(value As Vector3)
                LeaveVehicle()
                MyBase.Position = value
            End Set
        End Property

        Public Function isSittingInVehicle(vehicle As Vehicle) As Boolean
            Return Me.vehicle IsNot Nothing AndAlso Me.vehicle Is vehicle
        End Function

        Public Sub WarpIntoVehicle(vehicle As Vehicle, seat As VehicleSeat)
            LeaveVehicle()
            If vehicle.Seats.ContainsKey(seat) Then vehicle.Seats(seat).LeaveVehicle()
            vehicle.Seats(seat) = Me
            Me.vehicle = vehicle
            Me.seat = seat
            Report("gets into vehicle " & vehicle.Number & " (" & seat.ToString() & ")")
        End Sub

        Friend Sub LeaveVehicle()
            If vehicle Is Nothing Then Return
            MyBase.Position = vehicle.Position
            vehicle.Seats.Remove(seat)
            Report("gets out of vehicle " & vehicle.Number)
            vehicle = Nothing
        End Sub

        Public Overrides Sub Delete()
            LeaveVehicle()
            MyBase.Delete()
        End Sub
    End Class

    Public Class PedTasks
        Private ReadOnly ped As Ped
        Public Property AlwaysKeepTask As Boolean

        Friend Sub New(ped As Ped)
            Me.ped = ped
        End Sub

        ''' <summary>
        ''' The tasks here only print a line, so the ped neither fights nor drives. Positions and
        ''' health change only through the host's goto and kill commands, whereas in the game the
        ''' ped carries the task out.
        ''' </summary>
        Public Sub FightAgainst(target As Player)
            ped.Report("fights ped " & target.Character.Number)
        End Sub

        Public Sub LeaveVehicle()
            ped.LeaveVehicle()
        End Sub

        Public Sub DriveTo(position As Vector3, speed As Single, obeyTrafficLaws As Boolean)
            ped.Report("drives to " & position.ToString() & " at speed " & speed)
        End Sub

        Public Sub DrivePointRoute(vehicle As Vehicle, speed As Single, ParamArray route As Vector3())
            ped.Report("drives vehicle " & vehicle.Number & " at speed " & speed & " along " & String.Join(" ", route))
        End Sub
    End Class

    Public Class Weapon
        Public Property Ammo As Integer
    End Class

    Public Class WeaponCollection
        Public ReadOnly Glock As New Weapon(), DesertEagle As New Weapon(), Uzi As New Weapon(), MP5 As New Weapon(),
            BasicShotgun As New Weapon(), AssaultRifle_AK47 As New Weapon(), AssaultRifle_M4 As New Weapon(), BasicSniperRifle As New Weapon()

        Public Sub RemoveAll()
            For Each weapon In {Glock, DesertEagle, Uzi, MP5, BasicShotgun, AssaultRifle_AK47, AssaultRifle_M4, BasicSniperRifle}
                weapon.Ammo = 0
            Next
        End Sub
    End Class

    Public Enum ColorIndex
        Black
    End Enum

    Public Class Vehicle
        Inherits Entity
        Friend ReadOnly Seats As New Dictionary(Of VehicleSeat, Ped)
        Public Property Color As ColorIndex
        Public Property FeatureColor1 As ColorIndex
        Public Property FeatureColor2 As ColorIndex
        Public Property SpecularColor As ColorIndex
        ''' <summary>
        ''' Speed, EngineRunning and FreezePosition only hold their values, and nothing moves or
        ''' stops the vehicle because of them, unlike in the game.
        ''' </summary>
        Public Property Speed As Single
        Public Property EngineRunning As Boolean
        Public Property FreezePosition As Boolean

        Friend Sub New(model As String, position As Vector3)
            MyBase.New(position, " (" & model & ")")
        End Sub

        Public Overrides Sub Delete()
            For Each ped In Seats.Values.ToList()
                ped.LeaveVehicle()
            Next
            MyBase.Delete()
        End Sub
    End Class

    Public Enum BlipColor
        Cyan
    End Enum

    Public Enum BlipDisplay
        ArrowAndMap
        Hidden
    End Enum

    Public Class Blip
        Inherits Entity
        Public Property Color As BlipColor
        Private shown As BlipDisplay
        Private route As Boolean

        Private Sub New(position As Vector3, what As String)
            MyBase.New(position, what)
        End Sub

        Public Shared Function AddBlip(target As Entity) As Blip
            ' The blip copies the target's position once and does not follow it afterwards, unlike
            ' a game blip attached to an entity.
            Return New Blip(target.Position, " for " & target.GetType().Name.ToLower() & " " & target.Number)
        End Function

        Public Shared Function AddBlip(position As Vector3) As Blip
            Return New Blip(position, "")
        End Function

        Public Property Display As BlipDisplay
            Get
                Return shown
            End Get
            Set(value As BlipDisplay)
                If value <> shown Then Report("display " & value.ToString())
                shown = value
            End Set
        End Property

        Public Property RouteActive As Boolean
            Get
                Return route
            End Get
            Set(value As Boolean)
                If value <> route Then Report("route " & If(value, "shown", "hidden"))
                route = value
            End Set
        End Property
    End Class

    Public Class Checkpoint
        Inherits Entity
        Private shown As Boolean = True

        Public Sub New(position As Vector3)
            MyBase.New(position, "")
        End Sub

        Public Property Visible As Boolean
            Get
                Return shown
            End Get
            Set(value As Boolean)
                If value <> shown Then Report(If(value, "shown", "hidden"))
                shown = value
            End Set
        End Property
    End Class

End Namespace

Namespace GTA.Native

    Public NotInheritable Class [Function]
        Public Shared Sub [Call](name As String, ParamArray arguments As Object())
            ' Only prints the native's name and arguments; no game native runs and nothing is
            ' returned.
            Console.WriteLine("{0}({1})", name, String.Join(", ", arguments))
        End Sub
    End Class

End Namespace
