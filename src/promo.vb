' Overlays a message on screen each frame until the Delete key hides it for the rest of the
' session. Separately, pressing NumPad0 appends the player's position and heading to a text file.
' Both key handlers react to the same KeyDown event on their own, and ad_closed is the only state
' they share with the drawing handler.
Imports GTA, GTA.Math, GTA.Native

Public Class Promo
    Inherits Script
    Private ad_closed As Boolean

    Public Sub New()
        MyBase.New()
        Me.ad_closed = False
    End Sub

    Private Sub DisplayAd(sender As Object, e As GTA.GraphicsEventArgs) Handles MyBase.PerFrameDrawing
        ' Drawn every frame until Delete sets ad_closed, which nothing resets.
        If (Not ad_closed) Then
            ' With ScreenUnits scaling, the coordinates below are fractions of the screen, so
            ' 0.25F, 0.5F starts a quarter of the way across and halfway down.
            e.Graphics.Scaling = FontScaling.ScreenUnits
            e.Graphics.DrawText("Don't forget to check out all of our other mods, software & apps!", 0.25F, 0.5F, MAIN.font_02)
            e.Graphics.DrawText("Visit now, and we'll welcome you to our network @ www.modsite.example", 0.25F, 0.56F, MAIN.font_02)
            e.Graphics.DrawText("Greetings from ModCrew - The Netherlands. Enjoy ;)", 0.25F, 0.63F, MAIN.font_02)
            e.Graphics.DrawText("[Press DELETE to close this message]", 0.25F, 0.68F, MAIN.font_01)
        End If
    End Sub


    Private Sub closead(sender As Object, e As GTA.KeyEventArgs) Handles MyBase.KeyDown
        If e.Key = Keys.Delete Then
            ad_closed = True
        End If
    End Sub
    Private Sub WritePos(sender As Object, e As GTA.KeyEventArgs) Handles MyBase.KeyDown
        If e.Key = Keys.NumPad0 Then
            ' The True argument appends rather than overwrites, so each press adds one line of the
            ' form X,Y,Z, two spaces, then the heading.
            My.Computer.FileSystem.WriteAllText("pos.txt", Player.Character.Position.X.ToString + "," + Player.Character.Position.Y.ToString + "," + Player.Character.Position.Z.ToString + "  " + Player.Character.Heading.ToString & ControlChars.CrLf, True)
        End If
    End Sub

End Class
