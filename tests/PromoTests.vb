''' <summary>
''' Checks the promo overlay, the position log and the saved total. Each frame draws four texts, key
''' T leaves them drawn and key Delete stops them. Each NumPad0 press adds one line to pos.txt,
''' which is deleted first so that only this test's lines are read back. A total written to vpoints
''' comes back after the settings are reloaded.
''' </summary>
Public Class PromoTests
    Inherits Play

    <Fact>
    Public Sub PromoIsDrawnOnEachFrameUntilDelete()
        Assert.Equal(4, Count(Run("frame"), "text "))
        Assert.Equal(4, Count(Run("key T", "frame"), "text "))
        Assert.Equal(0, Count(Run("key Delete", "frame"), "text "))
    End Sub

    <Fact>
    Public Sub NumPad0AppendsThePositionAndHeading()
        Dim file = "pos.txt"
        IO.File.Delete(file)
        Run("goto 1 2 3", "key NumPad0", "key NumPad0")
        Assert.Equal({"1,2,3  0", "1,2,3  0"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub VPointsAreThereAgainAfterAReload()
        Dim total = MAIN.vpoints + 1
        MAIN.vpoints = total
        IV_Side_Missions.net.My.Settings.Reload()
        Assert.Equal(total, MAIN.vpoints)
    End Sub
End Class
