' Four missions, each run as its own nested Script. Each constructor places a start blip and
' checkpoint and starts a 1000 ms timer, which shows a start prompt while the player stands near
' that checkpoint; pressing Enter there launches the mission. Launching removes the start marker
' from view, spawns the mission's vehicles and armed peds, and starts timers that poll every 1 ms
' for progress. Mission_02 and Mission_03 move through stages, each guarded by a boolean so it
' runs once. The only state the missions share is MAIN.vpoints: Mission_01, Mission_02 and
' Mission_04 add 20, 25 and 100 points on success, and Mission_03 costs 15 points and will not
' start below that. Mission_01 and Mission_04 also let the Delete key remove what they spawned and
' end the running mission.
Imports GTA

''' <summary>
''' Missions declares no members of its own. Each nested class below inherits Script separately, so
''' the four missions keep their own timers, flags and key handlers and affect each other only
''' through MAIN.vpoints.
''' </summary>
Public Class Missions
    Inherits Script

    ''' <summary>
    ''' A gang fight started from a checkpoint at (120, 40). Eight armed peds in
    ''' RelationshipGroup.Mission_1 are spawned to fight the player, and the mission passes when
    ''' every one of them is dead, adding 20 to MAIN.vpoints.
    ''' </summary>
    Class Mission_01
        Inherits Script

        'Vectors
        Private blip_loc As Vector3
        ''' <summary>
        ''' Enemy spawn points lie around the start checkpoint; for example enemy_7 at (150, 50) is
        ''' 30 along X and 10 along Y from (120, 40), about 32 units away.
        ''' </summary>
        Private enemy_1_loc As Vector3
        Private enemy_2_loc As Vector3
        Private enemy_3_loc As Vector3
        Private enemy_4_loc As Vector3
        Private enemy_5_loc As Vector3
        Private enemy_6_loc As Vector3
        Private enemy_7_loc As Vector3
        Private enemy_8_loc As Vector3

        'Objects
        Private enemy_1 As Ped
        Private enemy_2 As Ped
        Private enemy_3 As Ped
        Private enemy_4 As Ped
        Private enemy_5 As Ped
        Private enemy_6 As Ped
        Private enemy_7 As Ped
        Private enemy_8 As Ped

        'Blips
        Private blip_ As Blip
        ''' <summary>
        ''' Each enemy blip is attached to its ped. When the ped dies the blip is hidden, not
        ''' deleted, so the pass check simply hides it again on later ticks.
        ''' </summary>
        Private enemy_1_blip As Blip
        Private enemy_2_blip As Blip
        Private enemy_3_blip As Blip
        Private enemy_4_blip As Blip
        Private enemy_5_blip As Blip
        Private enemy_6_blip As Blip
        Private enemy_7_blip As Blip
        Private enemy_8_blip As Blip

        'Timers
        Private WithEvents timer01 As Timer
        ''' <summary>
        ''' timer01 ticks every 1000 ms and drives both the start prompt and the wanted-level reset.
        ''' timer02 is created with a 1 ms interval but is only started by LoadMission, after which
        ''' it polls for the pass.
        ''' </summary>
        Private WithEvents timer02 As Timer

        'Checkpoints
        Private check_01 As Checkpoint

        'Bools
        Private mission_running As Boolean

        ''' <summary>
        ''' The start blip and the checkpoint are placed at the same point. Only timer01 is started
        ''' here, so until Enter is pressed the script just checks the player's distance once a
        ''' second.
        ''' </summary>
        Public Sub New()
            blip_loc = New Vector3(120, 40, 0)
            enemy_1_loc = New Vector3(135, 45, 0)
            enemy_2_loc = New Vector3(138, 52, 0)
            enemy_3_loc = New Vector3(142, 47, 0)
            enemy_4_loc = New Vector3(145, 55, 0)
            enemy_5_loc = New Vector3(140, 60, 0)
            enemy_6_loc = New Vector3(148, 44, 0)
            enemy_7_loc = New Vector3(150, 50, 0)
            enemy_8_loc = New Vector3(136, 58, 0)
            blip_ = Blip.AddBlip(blip_loc)
            check_01 = New Checkpoint(blip_loc)
            timer01 = New Timer(1000)
            timer02 = New Timer(1)
            timer01.Start()
        End Sub

        Private Sub check_if_reached_checkpoint(sender As Object, e As EventArgs) Handles timer01.Tick
            ' The prompt uses the same 2-unit radius as the Enter handler, so it is shown exactly
            ' where Enter will work. It is repeated on each one-second tick for as long as the
            ' player stays there and no mission runs.
            If Player.Character.Position.DistanceTo(check_01.Position) < 2 AndAlso mission_running = False Then
                GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Press [ENTER] to start a gang war.", 1000, 1)
            End If
        End Sub

        ''' <summary>
        ''' Both conditions must hold: no mission running, and the player within 2 units of
        ''' check_01. Enter pressed anywhere else is ignored.
        ''' </summary>
        Private Sub check_if_key_select(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
            If e.Key = Keys.Enter AndAlso mission_running = False Then
                If Player.Character.Position.DistanceTo(check_01.Position) < 2 Then
                    LoadMission()
                End If
            End If
        End Sub

        ''' <summary>
        ''' This shares timer01 with the prompt handler and runs on the same one-second tick. While
        ''' the mission runs, any wanted level from the gunfight is cleared within about a second.
        ''' </summary>
        Private Sub no_cops(sender As Object, e As EventArgs) Handles timer01.Tick
            If mission_running = True Then
                Player.WantedLevel = 0
            End If
        End Sub

        ''' <summary>
        ''' Called only from the Enter handler. It hides the start marker, sets the flag and starts
        ''' the pass poll, then sets up the eight peds stage by stage: create, attach blips, arm,
        ''' set group, give the fight task and set death on low health.
        ''' </summary>
        Sub LoadMission()

            'Load details
            delete_temp_obj()
            ' mission_running gates the pass check on timer02, hides the start prompt and blocks a second
            ' Enter while the mission runs.
            mission_running = True
            timer02.Interval = 1
            timer02.Start()

            'Create peds

            enemy_1 = World.CreatePed("M_O_GRUS_HI_01", enemy_1_loc)
            enemy_2 = World.CreatePed("M_Y_GRUS_LO_01", enemy_2_loc)
            enemy_3 = World.CreatePed("M_Y_GRUS_HI_02", enemy_3_loc)
            enemy_4 = World.CreatePed("M_M_GRU2_HI_01", enemy_4_loc)
            enemy_5 = World.CreatePed("M_M_GRU2_HI_01", enemy_5_loc)
            enemy_6 = World.CreatePed("M_M_GRU2_HI_02", enemy_6_loc)
            enemy_7 = World.CreatePed("M_Y_GRU2_LO_01", enemy_7_loc)
            enemy_8 = World.CreatePed("M_Y_GRUS_LO_01", enemy_8_loc)

            ' Blips are added straight after the peds are created and are attached to the peds
            ' rather than to fixed points, so they move with them.
            enemy_1_blip = Blip.AddBlip(enemy_1)
            enemy_2_blip = Blip.AddBlip(enemy_2)
            enemy_3_blip = Blip.AddBlip(enemy_3)
            enemy_4_blip = Blip.AddBlip(enemy_4)
            enemy_5_blip = Blip.AddBlip(enemy_5)
            enemy_6_blip = Blip.AddBlip(enemy_6)
            enemy_7_blip = Blip.AddBlip(enemy_7)
            enemy_8_blip = Blip.AddBlip(enemy_8)

            'Give peds weapons
            enemy_1.Weapons.Glock.Ammo = 1000
            enemy_2.Weapons.BasicShotgun.Ammo = 1000
            enemy_3.Weapons.Uzi.Ammo = 1000
            enemy_4.Weapons.Uzi.Ammo = 1000
            enemy_5.Weapons.Glock.Ammo = 1000
            enemy_6.Weapons.AssaultRifle_AK47.Ammo = 1000
            enemy_7.Weapons.AssaultRifle_AK47.Ammo = 1000
            enemy_8.Weapons.BasicShotgun.Ammo = 1000

            ' All eight peds share RelationshipGroup.Mission_1, the same group the other three
            ' missions give to their enemies.
            enemy_1.RelationshipGroup = RelationshipGroup.Mission_1
            enemy_2.RelationshipGroup = RelationshipGroup.Mission_1
            enemy_3.RelationshipGroup = RelationshipGroup.Mission_1
            enemy_4.RelationshipGroup = RelationshipGroup.Mission_1
            enemy_5.RelationshipGroup = RelationshipGroup.Mission_1
            enemy_6.RelationshipGroup = RelationshipGroup.Mission_1
            enemy_7.RelationshipGroup = RelationshipGroup.Mission_1
            enemy_8.RelationshipGroup = RelationshipGroup.Mission_1

            'Engage player and attack
            enemy_1.Task.FightAgainst(Player)
            enemy_2.Task.FightAgainst(Player)
            enemy_3.Task.FightAgainst(Player)
            enemy_4.Task.FightAgainst(Player)
            enemy_5.Task.FightAgainst(Player)
            enemy_6.Task.FightAgainst(Player)
            enemy_7.Task.FightAgainst(Player)
            enemy_8.Task.FightAgainst(Player)

            'Set health
            enemy_1.AlwaysDiesOnLowHealth = True
            enemy_2.AlwaysDiesOnLowHealth = True
            enemy_3.AlwaysDiesOnLowHealth = True
            enemy_4.AlwaysDiesOnLowHealth = True
            enemy_5.AlwaysDiesOnLowHealth = True
            enemy_6.AlwaysDiesOnLowHealth = True
            enemy_7.AlwaysDiesOnLowHealth = True
            enemy_8.AlwaysDiesOnLowHealth = True

            'Set room
            enemy_1.CurrentRoom = enemy_1.CurrentRoom
            enemy_2.CurrentRoom = enemy_2.CurrentRoom
            enemy_3.CurrentRoom = enemy_3.CurrentRoom
            enemy_4.CurrentRoom = enemy_4.CurrentRoom
            enemy_5.CurrentRoom = enemy_5.CurrentRoom
            enemy_6.CurrentRoom = enemy_6.CurrentRoom
            enemy_7.CurrentRoom = enemy_7.CurrentRoom
            enemy_8.CurrentRoom = enemy_8.CurrentRoom
            ' Puts the player in the same room as enemy_1.
            Player.Character.CurrentRoom = enemy_1.CurrentRoom

        End Sub

        ''' <summary>
        ''' The start blip and checkpoint are only hidden, not deleted. check_01.Position is still
        ''' read by the prompt and Enter handlers, so the checkpoint object has to stay.
        ''' </summary>
        Sub delete_temp_obj()

            blip_.Display = BlipDisplay.Hidden
            check_01.Visible = False

        End Sub

        ''' <summary>
        ''' Runs every 1 ms while timer02 is on. First it hides the blip of each dead ped, then it
        ''' checks whether all eight are dead. For example, with seven dead, seven blips are hidden,
        ''' the combined test fails on the survivor, and polling continues.
        ''' </summary>
        Private Sub check_if_mission_passed(sender As Object, e As EventArgs) Handles timer02.Tick
            If mission_running = True Then

                If enemy_1.isDead = True Then
                    enemy_1_blip.Display = BlipDisplay.Hidden
                End If
                If enemy_2.isDead = True Then
                    enemy_2_blip.Display = BlipDisplay.Hidden
                End If
                If enemy_3.isDead = True Then
                    enemy_3_blip.Display = BlipDisplay.Hidden
                End If
                If enemy_4.isDead = True Then
                    enemy_4_blip.Display = BlipDisplay.Hidden
                End If
                If enemy_5.isDead = True Then
                    enemy_5_blip.Display = BlipDisplay.Hidden
                End If
                If enemy_6.isDead = True Then
                    enemy_6_blip.Display = BlipDisplay.Hidden
                End If
                If enemy_7.isDead = True Then
                    enemy_7_blip.Display = BlipDisplay.Hidden
                End If
                If enemy_8.isDead = True Then
                    enemy_8_blip.Display = BlipDisplay.Hidden
                End If

                ' AndAlso stops at the first ped still alive, so a tick with survivors costs at
                ' most a few isDead reads.
                If enemy_1.isDead = True AndAlso enemy_2.isDead = True AndAlso enemy_3.isDead = True AndAlso enemy_4.isDead = True AndAlso enemy_5.isDead = True AndAlso enemy_6.isDead = True AndAlso enemy_7.isDead = True AndAlso enemy_8.isDead = True Then
                    ' mission_running is cleared in the same tick as the award, so the outer check fails
                    ' from the next tick on and the 20 points are added once.
                    mission_running = False
                    GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Mission passed! You just earned 20 V-Points!", 2500, 1)
                    ' MAIN.vpoints is the counter shared by all missions; Mission_03 requires 15
                    ' of these points and spends them.
                    MAIN.vpoints = MAIN.vpoints + 20
                End If

            End If
        End Sub

        ''' <summary>
        ''' A second KeyDown handler alongside the Enter handler; both receive every key, and each
        ''' reacts only to its own. Delete acts only while the mission runs and removes only the
        ''' eight peds.
        ''' </summary>
        Private Sub delete_mission_obj(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
            If e.Key = Keys.Delete Then
                If mission_running = True Then

                    enemy_1.Delete()
                    enemy_2.Delete()
                    enemy_3.Delete()
                    enemy_4.Delete()
                    enemy_5.Delete()
                    enemy_6.Delete()
                    enemy_7.Delete()
                    enemy_8.Delete()
                    ' Clearing mission_running stops check_if_mission_passed from reading the deleted peds
                    ' and lets Enter start the mission again.
                    mission_running = False

                End If
            End If
        End Sub

    End Class

    ''' <summary>
    ''' A car theft mission started at (-60, 90). A black car spawns nearby. Getting into it spawns
    ''' two enemy vehicles and two armed peds and sets a route to (-380, 420). Arriving there in the
    ''' car deletes the mission objects and adds 25 to MAIN.vpoints.
    ''' </summary>
    Class Mission_02
        Inherits Script

        'Vectors
        Private blip_loc As Vector3
        ''' <summary>
        ''' The car and enemy spawn points lie within about 16 units of the start point. For
        ''' example, enemy_02 at (-60, 106) is 16 along Y from (-60, 90).
        ''' </summary>
        Private car_01_loc As Vector3
        Private enemy_car_01_loc As Vector3
        Private enemy_car_02_loc As Vector3
        Private enemy_01_loc As Vector3
        Private enemy_02_loc As Vector3

        'Objects
        Private dest As Vector3
        Private dest_blip As Blip

        Private car_01 As Vehicle
        Private enemy_car_01 As Vehicle
        Private enemy_car_02 As Vehicle

        Private enemy_01 As Ped
        Private enemy_02 As Ped

        'Timers
        Private WithEvents timer01 As Timer
        Private WithEvents timer02 As Timer

        'Bools
        Private mission_running As Boolean
        ''' <summary>
        ''' enemies_spawned is set to True only after the spawn step and is never cleared in this
        ''' class.
        ''' </summary>
        Private enemies_spawned As Boolean

        'Checkpoints
        Private check_01 As Checkpoint

        'Blips
        Private blip_ As Blip
        Private car_01_blip As Blip

        ''' <summary>
        ''' Same setup pattern as Mission_01: the start blip and checkpoint share one point, and
        ''' only the one-second prompt timer runs until Enter is pressed.
        ''' </summary>
        Public Sub New()
            blip_loc = New Vector3(-60, 90, 0)
            car_01_loc = New Vector3(-55, 96, 0)
            enemy_car_01_loc = New Vector3(-48, 100, 0)
            enemy_car_02_loc = New Vector3(-62, 104, 0)
            enemy_01_loc = New Vector3(-47, 98, 0)
            enemy_02_loc = New Vector3(-60, 106, 0)
            dest = New Vector3(-380, 420, 0)
            blip_ = Blip.AddBlip(blip_loc)
            check_01 = New Checkpoint(blip_loc)
            timer01 = New Timer(1000)
            timer02 = New Timer(1)
            timer01.Start()
        End Sub

        ''' <summary>
        ''' The prompt radius here is 1.5 units, and the Enter handler below uses the same 1.5.
        ''' </summary>
        Private Sub check_if_reached_check(sender As Object, e As EventArgs) Handles timer01.Tick
            If mission_running = False Then
                If Player.Character.Position.DistanceTo(check_01.Position) < 1.5 Then
                    GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Press [ENTER] to start Car Burgler.", 1000, 1)
                End If
            End If
        End Sub

        Private Sub check_if_key_press_select(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
            If e.Key = Keys.Enter Then
                If mission_running = False Then
                    If Player.Character.Position.DistanceTo(check_01.Position) < 1.5 Then
                        load_mission()
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' The screen fades out over 2000 ms and car_01 is created while the screen is dark.
        ''' timer02 is started before the 1500 ms wait and the fade-in, so the in-car check is
        ''' already polling when the player can see again.
        ''' </summary>
        Sub load_mission()

            ' mission_running is set before the fade and the waits, so an Enter pressed in that time cannot
            ' start the mission again.
            mission_running = True

            Game.FadeScreenOut(2000)

            car_01 = World.CreateVehicle("LANDSTALKER", car_01_loc)
            car_01.Color = ColorIndex.Black
            car_01.FeatureColor1 = ColorIndex.Black
            car_01.FeatureColor2 = ColorIndex.Black
            car_01.Heading = 2

            timer02.Interval = 1
            timer02.Start()

            Wait(1500)

            Game.FadeScreenIn(2000)

            ' This cyan blip is the car's only marker. check_if_player_in_car deletes it once the
            ' player is inside.
            car_01_blip = Blip.AddBlip(car_01)
            car_01_blip.Color = BlipColor.Cyan

            GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Steal the ~b~car~w~.", 2500, 1)

            delete_temp_obj()
            load_properties()

        End Sub

        Sub load_properties()

        End Sub

        ''' <summary>
        ''' Hides the start checkpoint and blip without deleting them; the distance checks still
        ''' read check_01.Position.
        ''' </summary>
        Sub delete_temp_obj()

            check_01.Visible = False
            blip_.Display = BlipDisplay.Hidden

        End Sub

        ''' <summary>
        ''' Shares timer02 with check_if_reached_dest, so both handlers run on each tick. This one
        ''' waits until the player sits in car_01, then spawns the opposition and swaps the car blip
        ''' for a route blip.
        ''' </summary>
        Private Sub check_if_player_in_car(sender As Object, e As EventArgs) Handles timer02.Tick
            ' enemies_spawned makes this spawn step run once. It is set only at the end of the block.
            If mission_running = True AndAlso enemies_spawned = False Then
                If Player.Character.isSittingInVehicle(car_01) Then

                    enemy_car_01 = World.CreateVehicle("HUNTLEY", enemy_car_01_loc.ToGround)
                    enemy_car_01.Heading = 292
                    enemy_car_01.Color = ColorIndex.Black
                    enemy_car_01.FeatureColor1 = ColorIndex.Black
                    enemy_car_01.FeatureColor2 = ColorIndex.Black
                    enemy_car_01.SpecularColor = ColorIndex.Black

                    enemy_car_02 = World.CreateVehicle("HUNTLEY", enemy_car_02_loc.ToGround)
                    enemy_car_02.Heading = 64
                    enemy_car_02.Color = ColorIndex.Black
                    enemy_car_02.FeatureColor1 = ColorIndex.Black
                    enemy_car_02.FeatureColor2 = ColorIndex.Black
                    enemy_car_02.SpecularColor = ColorIndex.Black

                    ' Both enemies get the same weapon, an MP5 with 1000 rounds, and join
                    ' Mission_1 before being told to attack.
                    enemy_01 = World.CreatePed("M_O_GRUS_HI_01", enemy_01_loc.ToGround)
                    enemy_02 = World.CreatePed("M_Y_GRUS_LO_01", enemy_02_loc.ToGround)
                    enemy_01.Heading = 10
                    enemy_02.Heading = 0

                    enemy_01.Weapons.MP5.Ammo = 1000
                    enemy_02.Weapons.MP5.Ammo = 1000

                    enemy_01.AlwaysDiesOnLowHealth = True
                    enemy_02.AlwaysDiesOnLowHealth = True

                    enemy_01.RelationshipGroup = RelationshipGroup.Mission_1
                    enemy_02.RelationshipGroup = RelationshipGroup.Mission_1

                    ' The car blip is deleted, not hidden. That leaves dest_blip as the only
                    ' mission marker, and RouteActive shows a route to it.
                    car_01_blip.Delete()

                    dest_blip = Blip.AddBlip(dest)
                    dest_blip.RouteActive = True

                    'Attack player
                    enemy_01.Task.FightAgainst(Player)
                    enemy_02.Task.FightAgainst(Player)

                    GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Take the car to its ~y~destination~w~.", 2500, 1)

                    enemies_spawned = True

                End If
            End If
        End Sub

        ''' <summary>
        ''' The mission passes when the player is within 3.5 units of dest while sitting in car_01.
        ''' The car starts at (-55, 96), about 459 units from dest, so the player has to sit in it
        ''' on the drive. That triggers the spawn step first, so the enemies and enemy cars exist
        ''' when they are deleted here.
        ''' </summary>
        Private Sub check_if_reached_dest(sender As Object, e As EventArgs) Handles timer02.Tick
            If mission_running = True Then
                If Player.Character.Position.DistanceTo(dest) < 3.5 AndAlso Player.Character.isSittingInVehicle(car_01) Then
                    ' The car is stopped before the fade. The peds and vehicles are deleted 500 ms
                    ' into the 2000 ms fade-out, so they disappear while the screen is darkening.
                    Player.Character.CurrentVehicle.Speed = 0
                    Wait(500)

                    Game.FadeScreenOut(2000)

                    Wait(500)

                    'Delete objects
                    enemy_01.Delete()
                    enemy_02.Delete()
                    car_01.Delete()
                    enemy_car_01.Delete()
                    enemy_car_02.Delete()
                    ' The wanted level picked up on the drive is cleared together with the
                    ' deletions.
                    Player.WantedLevel = 0

                    Game.FadeScreenIn(2000)

                    GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Good job! Mission passed. You just earned 25 V-Points!", 2500, 1)
                    ' Adds 25 points. Both timers are stopped and mission_running is cleared in
                    ' the same branch, so the award cannot repeat.
                    MAIN.vpoints = MAIN.vpoints + 25

                    dest_blip.Delete()
                    ' Stopping timer01 also ends the start prompt; no code in this class starts
                    ' timer01 again.
                    timer01.Stop()
                    timer02.Stop()
                    mission_running = False
                End If
            End If
        End Sub

    End Class

    ''' <summary>
    ''' A hit mission that costs 15 points. Its stages are chained by timers: timer02 waits for the
    ''' player to enter the car, timer03 for the car to reach dest_01, and timer04 for the target's
    ''' death, which then spawns two armed helicopters.
    ''' </summary>
    Class Mission_03
        Inherits Script

        'Blips
        Private blip_ As Blip

        'Vectors
        Private blip_loc As Vector3
        Private car_01_loc As Vector3
        ''' <summary>
        ''' dest_01 at (-520, -260) is 55 along X and 50 along Y from target_loc, about 74 units.
        ''' That is the distance the sniper shot is expected to cover.
        ''' </summary>
        Private dest_01 As Vector3
        Private target_loc As Vector3
        Private guard_01_loc As Vector3
        Private guard_02_loc As Vector3
        Private heli_01_loc As Vector3
        ''' <summary>
        ''' The helicopters spawn 60 units up. heli_01 at (-700, -200) is 125 along X and 110 along
        ''' Y from the target, about 167 units away.
        ''' </summary>
        Private heli_02_loc As Vector3

        'Blips
        Private car_01_blip As Blip
        Private dest_01_blip As Blip
        Private target_blip As Blip
        Private heli_01_blip As Blip
        Private heli_02_blip As Blip

        'Mission Objects
        Private car_01 As Vehicle
        Private target As Ped
        Private guard_01 As Ped
        Private guard_02 As Ped
        Private heli_01 As Vehicle
        Private heli_02 As Vehicle
        Private pilot_01 As Ped
        Private pilot_02 As Ped
        Private pass_01 As Ped
        Private pass_02 As Ped

        'Timers
        Private WithEvents timer01 As Timer
        Private WithEvents timer02 As Timer
        Private WithEvents timer03 As Timer
        Private WithEvents timer04 As Timer

        'Checkpoints
        Private check_01 As Checkpoint

        'Bools
        Private mission_running As Boolean
        Private points_message_shown As Boolean
        ''' <summary>
        ''' car_entered, destination_reached and helis_spawned each mark one stage as done. This
        ''' class only ever sets them to True, so each stage runs at most once.
        ''' </summary>
        Private car_entered As Boolean
        Private destination_reached As Boolean
        Private helis_spawned As Boolean

        ''' <summary>
        ''' Four timers are created but only timer01 is started here. timer02 to timer04 are started
        ''' one after another as each stage completes.
        ''' </summary>
        Public Sub New()
            blip_loc = New Vector3(-150, -80, 0)
            car_01_loc = New Vector3(-145, -85, 0)
            dest_01 = New Vector3(-520, -260, 0)
            target_loc = New Vector3(-575, -310, 0)
            guard_01_loc = New Vector3(-573, -313, 0)
            guard_02_loc = New Vector3(-578, -308, 0)
            heli_01_loc = New Vector3(-700, -200, 60)
            heli_02_loc = New Vector3(-710, -220, 60)
            blip_ = Blip.AddBlip(blip_loc)
            check_01 = New Checkpoint(blip_loc)
            timer01 = New Timer(1000)
            timer02 = New Timer(1)
            timer03 = New Timer(1)
            timer04 = New Timer(1)
            timer01.Start()
        End Sub

        Private Sub check_if_player_reached_check(sender As Object, e As EventArgs) Handles timer01.Tick
            ' The prompt is hidden while a mission runs and while the "not enough points" message shows.
            If mission_running = False AndAlso points_message_shown = False Then
                'Check distance
                If Player.Character.Position.DistanceTo(check_01.Position) < 1.5 Then
                    GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Press [ENTER] to play Hitman.", 1000, 1)
                End If
            End If
        End Sub

        ''' <summary>
        ''' The points test is vpoints &gt; 14, so 15 is the least that starts the mission. With
        ''' exactly 15 the mission starts and load_mission leaves 0; with 14 the second branch shows
        ''' the message instead. Both branches also require the player within 1.5 units.
        ''' </summary>
        Private Sub check_if_keypress_select(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
            If e.Key = Keys.Enter Then
                If mission_running = False Then
                    If Player.Character.Position.DistanceTo(check_01.Position) < 1.5 AndAlso MAIN.vpoints > 14 Then
                        'Key pressed and is near the mission start point
                        load_mission()
                    ElseIf MAIN.vpoints <= 14 AndAlso Player.Character.Position.DistanceTo(check_01.Position) < 1.5 Then
                        ' points_message_shown hides the start prompt while this message shows, so the two texts
                        ' don't overwrite each other. It is cleared after the same 2500 ms the
                        ' message lasts.
                        points_message_shown = True
                        GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "You need at least 15 V-Points to play this!", 2500, 1)
                        ' The wait keeps points_message_shown set for the same time the message is
                        ' on screen; then the prompt is allowed back.
                        Wait(2500)
                        points_message_shown = False
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Setup happens behind a 3000 ms fade-out. After a 2000 ms wait it creates the car, gives
        ''' the player a sniper rifle, spawns the target and two guards, and starts timer02, then
        ''' fades back in. The guards are only armed, grouped and given health later, when the
        ''' player reaches dest_01.
        ''' </summary>
        Sub set_mission_properties()
            'Set mission properties

            Game.FadeScreenOut(3000)
            Wait(2000)

            'Create vehicle
            car_01 = World.CreateVehicle("CAVALCADE", car_01_loc.ToGround)
            car_01.Heading = 269
            car_01_blip = Blip.AddBlip(car_01)
            car_01_blip.Color = BlipColor.Cyan

            ' The sniper rifle is needed to kill the target.
            Player.Character.Weapons.BasicSniperRifle.Ammo = 1000

            'Create peds
            target = World.CreatePed("M_Y_PRICH_01", target_loc)

            guard_01 = World.CreatePed("M_M_GRU2_HI_02", guard_01_loc)
            guard_02 = World.CreatePed("M_M_GRU2_HI_01", guard_02_loc)

            timer02.Interval = 1
            timer02.Start()

            'Set temp objects
            check_01.Visible = False
            blip_.Display = BlipDisplay.Hidden
            mission_running = True

            Game.FadeScreenIn(3000)

            'Notification
            GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Get in the ~b~car~w~.", 2500, 1)

        End Sub

        ''' <summary>
        ''' mission_running is set before the points are taken and before the fade waits in
        ''' set_mission_properties, so a second Enter during that time finds it True and does
        ''' nothing. For example, 40 points become 25.
        ''' </summary>
        Sub load_mission()
            'Initialize mission

            mission_running = True

            'Loss in Vpoints
            MAIN.vpoints = MAIN.vpoints - 15

            set_mission_properties()

        End Sub

        ''' <summary>
        ''' First stage, polled on timer02. Once the player sits in car_01, the car blip is replaced
        ''' by a route to dest_01 and the next stage's timer is started.
        ''' </summary>
        Private Sub check_if_player_in_car(sender As Object, e As EventArgs) Handles timer02.Tick
            ' car_entered makes this step run once, so timer03 is started only one time.
            If mission_running = True AndAlso car_entered = False Then
                'Check if the player is sitting in the car
                If Player.Character.isSittingInVehicle(car_01) Then
                    car_01_blip.Delete()

                    'Set target location over the map
                    dest_01_blip = Blip.AddBlip(dest_01)
                    dest_01_blip.RouteActive = True
                    GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Get to the ~y~subway~w~ and park you car there.", 2500, 1)

                    timer03.Interval = 1
                    timer03.Start()

                    car_entered = True

                End If
            End If
        End Sub

        ''' <summary>
        ''' Second stage, polled on timer03. It needs the player in car_01 and within 3 units of
        ''' dest_01, a tighter radius than the 3.5 used in Mission_02.
        ''' </summary>
        Private Sub check_if_player_reached_destination(sender As Object, e As EventArgs) Handles timer03.Tick
            ' destination_reached makes the arrival step run once, so the guards are set up and timer04 is
            ' started only one time.
            If mission_running = True AndAlso destination_reached = False Then
                If Player.Character.isSittingInVehicle(car_01) AndAlso Player.Character.Position.DistanceTo(dest_01) < 3 Then
                    'Reached destination

                    Player.Character.CurrentVehicle.Speed = 0
                    Player.Character.Task.LeaveVehicle()

                    dest_01_blip.Delete()

                    'Set target location over the map
                    target_blip = Blip.AddBlip(target)
                    GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Kill your ~r~target~w~ with your sniper rifle.", 2500, 1)

                    'Applying properties to guards
                    guard_01.Weapons.AssaultRifle_M4.Ammo = 1000
                    guard_02.Weapons.AssaultRifle_M4.Ammo = 1000
                    guard_01.RelationshipGroup = RelationshipGroup.Mission_1
                    guard_02.RelationshipGroup = RelationshipGroup.Mission_1
                    target.RelationshipGroup = RelationshipGroup.Mission_1
                    guard_01.Health = 200
                    guard_02.Health = 200
                    target.Heading = 152
                    guard_01.Heading = 213
                    guard_02.Heading = 182

                    timer04.Interval = 1
                    timer04.Start()

                    destination_reached = True

                End If
            End If
        End Sub

        ''' <summary>
        ''' Third stage, polled on timer04. When the target dies, its blip is deleted and two
        ''' helicopters are spawned, each with a pilot and an armed passenger, and sent toward the
        ''' player.
        ''' </summary>
        Private Sub check_if_target_died(sender As Object, e As EventArgs) Handles timer04.Tick
            ' helis_spawned makes the helicopter attack spawn only once after the target dies.
            If mission_running = True AndAlso helis_spawned = False Then
                If target.isDead = True Then
                    target_blip.Delete()

                    'Create two heli
                    heli_01 = World.CreateVehicle("MAVERICK", heli_01_loc)
                    heli_01.Heading = 5

                    heli_02 = World.CreateVehicle("MAVERICK", heli_02_loc)
                    heli_02.Heading = 27

                    'Enable engine running
                    heli_01.EngineRunning = True
                    heli_02.EngineRunning = True

                    'Create peds
                    pilot_01 = World.CreatePed("M_M_GRU2_HI_01", New Vector3())
                    pilot_02 = World.CreatePed("M_Y_GRU2_LO_01", New Vector3())
                    pass_01 = World.CreatePed("M_O_GRUS_HI_01", New Vector3())
                    pass_02 = World.CreatePed("M_Y_GRUS_HI_02", New Vector3())

                    'Warp into vehicle
                    pilot_01.WarpIntoVehicle(heli_01, VehicleSeat.Driver)
                    pilot_02.WarpIntoVehicle(heli_02, VehicleSeat.Driver)
                    pass_01.WarpIntoVehicle(heli_01, VehicleSeat.RightRear)
                    pass_02.WarpIntoVehicle(heli_02, VehicleSeat.RightRear)

                    'Applying properties to passengers
                    pass_01.Weapons.AssaultRifle_M4.Ammo = 1000
                    pass_02.Weapons.MP5.Ammo = 1000

                    'Attack player
                    pass_01.Task.FightAgainst(Player)
                    pass_02.Task.FightAgainst(Player)

                    pass_01.Task.AlwaysKeepTask = True
                    pass_02.Task.AlwaysKeepTask = True

                    'Drive helis to a certain location
                    pilot_01.Task.DriveTo(Player.Character.Position, 25, False)
                    pilot_02.Task.DriveTo(Player.Character.Position.Around(16), 15, False)

                    heli_01_blip = Blip.AddBlip(heli_01)
                    heli_02_blip = Blip.AddBlip(heli_02)

                    ' WillDoDrivebys is set on the passengers, who are the ones carrying weapons;
                    ' the pilots are given none.
                    pass_01.WillDoDrivebys = True
                    pass_02.WillDoDrivebys = True

                    helis_spawned = True

                End If
            End If
        End Sub

    End Class

    ''' <summary>
    ''' An air raid mission. The player is seated in the back of a helicopter that flies a fixed
    ''' route above eight armed ground peds. The mission passes when all eight are dead, adding 100
    ''' to MAIN.vpoints, and T lets the player drop out of the helicopter.
    ''' </summary>
    Class Mission_04
        Inherits Script

        'Blips
        Private blip_ As Blip

        'Vectors
        Private blip_loc As Vector3

        'Checkpoints
        Private check_01 As Checkpoint

        'Timers
        Private WithEvents timer01 As Timer
        Private mission_running As Boolean
        Private bool2 As Boolean
        Private bool3 As Boolean

        'Vectors
        Private heli_loc As Vector3

        ''' <summary>
        ''' The six route points are 60 units up, and each ground ped stands close below one of
        ''' them. For example, ped_03 at (255, -375) is 5 along X and 5 along Y from loc_02 at (260,
        ''' -380).
        ''' </summary>
        Private loc_01 As Vector3
        Private loc_02 As Vector3
        Private loc_03 As Vector3
        Private loc_04 As Vector3
        Private loc_05 As Vector3
        Private loc_06 As Vector3

        ''' <summary>
        ''' The three cars sit near loc_01, loc_03 and loc_05. For example, car_01 at (210, -310) is
        ''' 10 along each axis from loc_01 at (200, -300).
        ''' </summary>
        Private car_01_loc As Vector3
        Private car_02_loc As Vector3
        Private car_03_loc As Vector3

        Private ped_01_loc As Vector3
        Private ped_02_loc As Vector3
        Private ped_03_loc As Vector3
        Private ped_04_loc As Vector3
        Private ped_05_loc As Vector3
        Private ped_06_loc As Vector3
        Private ped_07_loc As Vector3
        Private ped_08_loc As Vector3

        'Objects
        Private car_01 As Vehicle
        Private car_02 As Vehicle
        Private car_03 As Vehicle

        Private heli As Vehicle

        Private ped_01 As Ped
        Private ped_02 As Ped
        Private ped_03 As Ped
        Private ped_04 As Ped
        Private ped_05 As Ped
        Private ped_06 As Ped
        Private ped_07 As Ped
        Private ped_08 As Ped

        Private pilot As Ped

        Private ped_01_blip As Blip
        Private ped_02_blip As Blip
        Private ped_03_blip As Blip
        Private ped_04_blip As Blip
        Private ped_05_blip As Blip
        Private ped_06_blip As Blip
        Private ped_07_blip As Blip
        Private ped_08_blip As Blip

        'Timers
        Private WithEvents timer02 As Timer

        ''' <summary>
        ''' Same setup pattern as the other missions: the start blip and checkpoint share one point,
        ''' and only the one-second prompt timer runs until Enter is pressed.
        ''' </summary>
        Public Sub New()
            blip_loc = New Vector3(60, -140, 0)
            heli_loc = New Vector3(70, -150, 25)
            loc_01 = New Vector3(200, -300, 60)
            loc_02 = New Vector3(260, -380, 60)
            loc_03 = New Vector3(180, -460, 60)
            loc_04 = New Vector3(80, -420, 60)
            loc_05 = New Vector3(40, -340, 60)
            loc_06 = New Vector3(120, -280, 60)
            car_01_loc = New Vector3(210, -310, 0)
            car_02_loc = New Vector3(175, -455, 0)
            car_03_loc = New Vector3(50, -345, 0)
            ped_01_loc = New Vector3(205, -305, 0)
            ped_02_loc = New Vector3(215, -315, 0)
            ped_03_loc = New Vector3(255, -375, 0)
            ped_04_loc = New Vector3(262, -390, 0)
            ped_05_loc = New Vector3(180, -450, 0)
            ped_06_loc = New Vector3(85, -415, 0)
            ped_07_loc = New Vector3(45, -340, 0)
            ped_08_loc = New Vector3(125, -285, 0)
            blip_ = Blip.AddBlip(blip_loc)
            check_01 = New Checkpoint(blip_loc)
            timer01 = New Timer(1000)
            timer02 = New Timer(1)
            timer01.Start()
        End Sub

        Private Sub check_if_player_reached_check(sender As Object, e As EventArgs) Handles timer01.Tick
            If mission_running = False Then
                'Check distance
                If Player.Character.Position.DistanceTo(check_01.Position) < 1.5 Then
                    GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Press [ENTER] to play Air Raid.", 1000, 1)
                End If
            End If
        End Sub

        Private Sub check_if_keypress_select(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
            ' The distance is checked before mission_running, so Enter pressed away from the checkpoint does
            ' nothing.
            If e.Key = Keys.Enter AndAlso Player.Character.Position.DistanceTo(check_01.Position) < 1.5 Then
                If mission_running = False Then
                    load_mission()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Setup happens during a 3000 ms fade-out and a 2000 ms wait. It removes the start marker,
        ''' spawns the frozen helicopter, three cars, eight peds and the pilot, seats the player,
        ''' and assigns the route. Then it fades in and releases the helicopter. timer02 is started
        ''' last, so the pass check runs only once every ped exists.
        ''' </summary>
        Sub load_mission()

            'Initialize mission
            mission_running = True

            'Screen fade out
            Game.FadeScreenOut(3000)
            Wait(2000)

            delete_temp_obj()

            'Set heli
            heli = World.CreateVehicle("MAVERICK", heli_loc)
            heli.EngineRunning = True
            heli.Heading = 200
            ' The heli is frozen while peds and the player are placed, and is released one
            ' second after the fade-in starts.
            heli.FreezePosition = True

            'Set cars
            car_01 = World.CreateVehicle("CAVALCADE", car_01_loc)
            car_01.Color = ColorIndex.Black
            car_01.SpecularColor = ColorIndex.Black
            car_01.FeatureColor1 = ColorIndex.Black
            car_01.FeatureColor2 = ColorIndex.Black
            car_01.Heading = 307

            car_02 = World.CreateVehicle("CAVALCADE", car_02_loc)
            car_02.Color = ColorIndex.Black
            car_02.SpecularColor = ColorIndex.Black
            car_02.FeatureColor1 = ColorIndex.Black
            car_02.FeatureColor2 = ColorIndex.Black
            car_02.Heading = 14

            car_03 = World.CreateVehicle("CAVALCADE", car_03_loc)
            car_03.Color = ColorIndex.Black
            car_03.SpecularColor = ColorIndex.Black
            car_03.FeatureColor1 = ColorIndex.Black
            car_03.FeatureColor2 = ColorIndex.Black

            'Set peds
            ped_01 = World.CreatePed("M_O_GRUS_HI_01", ped_01_loc)
            ped_02 = World.CreatePed("M_Y_GRUS_LO_01", ped_02_loc)
            ped_03 = World.CreatePed("M_Y_GRUS_HI_02", ped_03_loc)
            ped_04 = World.CreatePed("M_M_GRU2_HI_01", ped_04_loc)
            ped_05 = World.CreatePed("M_M_GRU2_HI_01", ped_05_loc)
            ped_06 = World.CreatePed("M_M_GRU2_HI_02", ped_06_loc)
            ped_07 = World.CreatePed("M_Y_GRU2_LO_01", ped_07_loc)
            ped_08 = World.CreatePed("M_Y_GRUS_LO_01", ped_08_loc)

            ' The pilot is created at the zero vector and warped into the driver seat, so where it
            ' was created does not matter.
            pilot = World.CreatePed("M_M_GRU2_HI_01", New Vector3())
            pilot.WarpIntoVehicle(heli, VehicleSeat.Driver)

            'Warp player into the heli's backseat
            Player.Character.WarpIntoVehicle(heli, VehicleSeat.LeftRear)
            ' RemoveAll takes every weapon from the player, leaving only the M4 with 1000 rounds
            ' for the raid.
            Player.Character.Weapons.RemoveAll()
            Player.Character.Weapons.AssaultRifle_M4.Ammo = 1000

            'Make blips
            ped_01_blip = Blip.AddBlip(ped_01)
            ped_02_blip = Blip.AddBlip(ped_02)
            ped_03_blip = Blip.AddBlip(ped_03)
            ped_04_blip = Blip.AddBlip(ped_04)
            ped_05_blip = Blip.AddBlip(ped_05)
            ped_06_blip = Blip.AddBlip(ped_06)
            ped_07_blip = Blip.AddBlip(ped_07)
            ped_08_blip = Blip.AddBlip(ped_08)

            'Set relationship groups
            ped_01.RelationshipGroup = RelationshipGroup.Mission_1
            ped_02.RelationshipGroup = RelationshipGroup.Mission_1
            ped_03.RelationshipGroup = RelationshipGroup.Mission_1
            ped_04.RelationshipGroup = RelationshipGroup.Mission_1
            ped_05.RelationshipGroup = RelationshipGroup.Mission_1
            ped_06.RelationshipGroup = RelationshipGroup.Mission_1
            ped_07.RelationshipGroup = RelationshipGroup.Mission_1
            ped_08.RelationshipGroup = RelationshipGroup.Mission_1

            'Give the peds weapons
            ped_01.Weapons.Uzi.Ammo = 1000
            ped_02.Weapons.AssaultRifle_M4.Ammo = 1000
            ped_03.Weapons.MP5.Ammo = 1000
            ped_04.Weapons.BasicSniperRifle.Ammo = 1000
            ped_05.Weapons.Glock.Ammo = 1000
            ped_06.Weapons.MP5.Ammo = 1000
            ped_07.Weapons.DesertEagle.Ammo = 1000
            ped_08.Weapons.DesertEagle.Ammo = 1000

            ped_01.AlwaysDiesOnLowHealth = True
            ped_02.AlwaysDiesOnLowHealth = True
            ped_03.AlwaysDiesOnLowHealth = True
            ped_04.AlwaysDiesOnLowHealth = True
            ped_05.AlwaysDiesOnLowHealth = True
            ped_06.AlwaysDiesOnLowHealth = True
            ped_07.AlwaysDiesOnLowHealth = True
            ped_08.AlwaysDiesOnLowHealth = True

            'Set the destination locations
            pilot.Task.DrivePointRoute(heli, 12.3F, loc_01, loc_02, loc_03, loc_04, loc_05, loc_06, loc_03, loc_04, loc_01, loc_03)

            Game.FadeScreenIn(3000)
            GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Take down all of your ~r~targets~w~.", 2500, 1)
            Wait(1000)
            ' The helicopter is released 1000 ms after the fade-in begins, with the pilot's route
            ' already assigned.
            heli.FreezePosition = False

            timer02.Interval = 1
            timer02.Start()

        End Sub

        ''' <summary>
        ''' Unlike the other missions, the start blip is deleted here rather than hidden. check_01
        ''' is only hidden, because the distance checks still read its position.
        ''' </summary>
        Sub delete_temp_obj()
            blip_.Delete()
            check_01.Visible = False
        End Sub

        ''' <summary>
        ''' Delete removes all mission vehicles and peds and clears mission_running, so the pass check stops
        ''' reading them.
        ''' </summary>
        Private Sub delete_mission(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
            If e.Key = Keys.Delete Then
                If mission_running = True Then

                    car_01.Delete()
                    car_02.Delete()
                    car_03.Delete()

                    ped_01.Delete()
                    ped_02.Delete()
                    ped_03.Delete()
                    ped_04.Delete()
                    ped_05.Delete()
                    ped_06.Delete()
                    ped_07.Delete()
                    ped_08.Delete()

                    pilot.Delete()

                    heli.Delete()

                    mission_running = False
                End If
            End If
        End Sub

        ''' <summary>
        ''' Polled every 1 ms while the mission runs. Each blip is deleted on the first tick after
        ''' its ped dies; after that, Exists is False and that branch is skipped. For example, once
        ''' ped_03 dies its blip goes that tick, and later ticks leave it alone.
        ''' </summary>
        Private Sub check_if_mission_passed(sender As Object, e As EventArgs) Handles timer02.Tick
            If mission_running = True Then
                'Check if all the peds have died
                If ped_01.isDead = True AndAlso ped_01_blip.Exists Then
                    ped_01_blip.Delete()
                End If
                If ped_02.isDead = True AndAlso ped_02_blip.Exists Then
                    ped_02_blip.Delete()
                End If
                If ped_03.isDead = True AndAlso ped_03_blip.Exists Then
                    ped_03_blip.Delete()
                End If
                If ped_04.isDead = True AndAlso ped_04_blip.Exists Then
                    ped_04_blip.Delete()
                End If
                If ped_05.isDead = True AndAlso ped_05_blip.Exists Then
                    ped_05_blip.Delete()
                End If
                If ped_06.isDead = True AndAlso ped_06_blip.Exists Then
                    ped_06_blip.Delete()
                End If
                If ped_07.isDead = True AndAlso ped_07_blip.Exists Then
                    ped_07_blip.Delete()
                End If
                If ped_08.isDead = True AndAlso ped_08_blip.Exists Then
                    ped_08_blip.Delete()
                End If

                ' AndAlso stops at the first ped still alive, so the award branch is reached only
                ' on the tick when the last of the eight is dead.
                If ped_01.isDead = True AndAlso ped_02.isDead = True AndAlso ped_03.isDead = True AndAlso ped_04.isDead = True AndAlso ped_05.isDead = True AndAlso ped_06.isDead = True AndAlso ped_07.isDead = True AndAlso ped_08.isDead = True Then
                    'All the peds have died!
                    'Mission passed
                    MAIN.vpoints = MAIN.vpoints + 100
                    GTA.Native.Function.Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Mission passed! You just earned 100 V-Points!!", 2500, 1)
                    ' Clearing mission_running stops this handler on the next tick, so the 100 points are
                    ' added once.
                    mission_running = False
                End If
            End If
        End Sub

        ''' <summary>
        ''' On T while the mission runs and the player is in the heli, speed drops by 5, waits 200
        ''' ms, drops by 5 again, waits 400 ms, then is set to 0. For example, speed 20 becomes 15,
        ''' then 10, then 0. The player is then moved 2 units below their position five times, 20 ms
        ''' apart, about 680 ms of waiting in all.
        ''' </summary>
        Private Sub leave_heli_safely(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
            If e.Key = Keys.T Then
                If mission_running = True Then
                    If Player.Character.isSittingInVehicle(heli) Then

                        'Slow down vehicle
                        heli.Speed -= 5
                        Wait(200)
                        heli.Speed -= 5
                        Wait(400)

                        heli.Speed = 0
                        ' The player's position is read once, before any move, so every write
                        ' below starts from this same point.
                        Dim coords As Vector3 = New Vector3(Player.Character.Position.X, Player.Character.Position.Y, Player.Character.Position.Z)

                        'Move the player down on the Z coordinate
                        Player.Character.Position = New Vector3(coords.X, coords.Y, coords.Z - 2)
                        Wait(20)

                        Player.Character.Position = New Vector3(coords.X, coords.Y, coords.Z - 2)
                        Wait(20)

                        ' Each write sets the same point, 2 below the height taken above, not 2
                        ' lower each time. For example, a captured Z of 50 puts the player at 48
                        ' on all five writes.
                        Player.Character.Position = New Vector3(coords.X, coords.Y, coords.Z - 2)
                        Wait(20)

                        Player.Character.Position = New Vector3(coords.X, coords.Y, coords.Z - 2)
                        Wait(20)

                        Player.Character.Position = New Vector3(coords.X, coords.Y, coords.Z - 2)

                    End If
                End If
            End If
        End Sub

    End Class

End Class
