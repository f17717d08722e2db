''' <summary>
''' Plays each mission through the host commands and checks the printed lines and the V-Points
''' total. The command goto puts the player at a mission's start, key Enter starts the mission, and
''' entity numbers are read from its "created" lines. Then kill, enter and wait play the mission on.
''' Because vpoints is saved in the user settings and carries over from test to test, the tests that
''' check an award read the total first and compare only the gain. Each test gets a new Host, which
''' empties the entity list before creating the player, so ped 1 is always the player.
''' </summary>
Public Class MissionsTests
    Inherits Play

    <Fact>
    Public Sub GangWarEarns20OnceWhenAllEightEnemiesDie()
        Dim prompt = "Press \[ENTER\] to start a gang war\."
        Assert.Equal(0, Count(Run("goto 122.1 40 0", "wait 1000"), prompt))
        Assert.Equal(1, Count(Run("goto 121.9 40 0", "wait 1000"), prompt))
        Dim output = Run("key Enter")
        Dim enemies = Numbers(output, "ped (\d+) created")
        Assert.Equal(8, enemies.Length)
        Assert.Equal(8, Count(output, "blip \d+ created .* for ped"))
        Dim before = MAIN.vpoints
        output = Run(enemies.Take(7).Select(Function(n) "kill " & n).Concat({"wanted 3", "wait 1000"}).ToArray())
        Assert.Equal(before, MAIN.vpoints)
        Assert.Contains("wanted level 0", output)
        Run("kill " & enemies(7), "wait 1000")
        Assert.Equal(before + 20, MAIN.vpoints)
    End Sub

    <Fact>
    Public Sub DeleteEndsTheGangWarAndEnterStartsItAgain()
        Dim enemies = Numbers(Run("goto 120 40 0", "key Enter"), "ped (\d+) created")
        Assert.Equal(enemies, Numbers(Run("key Delete"), "ped (\d+) deleted"))
        Assert.Equal(8, Count(Run("key Enter"), "ped \d+ created"))
    End Sub

    <Fact>
    Public Sub CarBurglerEarns25ForTheCarAtItsDestination()
        Dim before = MAIN.vpoints
        Assert.Equal(1, Count(Run("goto -60 90 0", "key Enter"), "vehicle \d+ created at \(-55, 96, 0\) \(LANDSTALKER\)"))
        Dim output = Run("goto -55 96 0", "enter", "wait 10")
        Assert.Equal(2, Count(output, "ped \d+ created"))
        Assert.Equal(2, Count(output, "vehicle \d+ created"))
        Assert.Matches("vehicle \d+ created at \(-48, 100, 0\)", output)
        Assert.Matches("blip \d+ route shown", output)
        Run("goto -380 420 0", "wait 10")
        Assert.Equal(before + 25, MAIN.vpoints)
        Assert.Equal(0, Count(Run("goto -60 90 0", "wait 2000"), "Car Burgler"))
    End Sub

    <Fact>
    Public Sub HitmanCosts15AndLeadsFromTheCarToTheHelicopters()
        MAIN.vpoints = 14
        Assert.Contains("You need at least 15 V-Points to play this!", Run("goto -150 -80 0", "key Enter"))
        Assert.Equal(14, MAIN.vpoints)
        MAIN.vpoints = 15
        Dim output = Run("key Enter")
        Assert.Equal(0, MAIN.vpoints)
        Assert.Equal(1, Count(output, "vehicle \d+ created .*CAVALCADE"))
        Dim target = Numbers(output, "ped (\d+) created .*M_Y_PRICH_01")(0)
        Assert.Matches("blip \d+ route shown", Run("enter", "wait 10"))
        output = Run("goto -520 -260 0", "wait 10")
        Assert.Contains("ped 1 gets out of vehicle", output)
        Assert.Matches("blip \d+ created .* for ped " & target & "\b", output)
        Assert.DoesNotContain("MAVERICK", output)
        output = Run("kill " & target, "wait 10")
        Assert.Equal(2, Count(output, "vehicle \d+ created .*MAVERICK"))
        Assert.Equal(4, Count(output, "gets into vehicle"))
    End Sub

    <Fact>
    Public Sub AirRaidSeatsThePlayerWithTheM4AndTLetsHimDown()
        Dim player = Host.Scripts(0).Player.Character
        player.Weapons.Glock.Ammo = 50
        Assert.Matches("ped 1 gets into vehicle \d+ \(LeftRear\)", Run("goto 60 -140 0", "key Enter"))
        Assert.Equal(0, player.Weapons.Glock.Ammo)
        Assert.Equal(1000, player.Weapons.AssaultRifle_M4.Ammo)
        Run("key T")
        Assert.Equal(New Vector3(70, -150, 23), player.Position)
        Assert.Equal(13, Count(Run("key Delete"), "(ped|vehicle) \d+ deleted"))
    End Sub

    <Fact>
    Public Sub AirRaidEarns100OnceWhenTheEightTargetsDie()
        Dim before = MAIN.vpoints
        Dim targets = Numbers(Run("goto 60 -140 0", "key Enter"), "ped (\d+) created").Take(8)
        Run(targets.Select(Function(n) "kill " & n).Concat({"wait 10"}).ToArray())
        Assert.Equal(before + 100, MAIN.vpoints)
    End Sub
End Class
