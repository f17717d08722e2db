''' <summary>
''' What the scripts share: the V-Points total, kept in the user setting vpoints so that it survives
''' a restart, and the two fonts that promo.vb draws with.
''' </summary>
Public Module MAIN

    Public Property vpoints As Integer
        Get
            Return My.Settings.vpoints
        End Get
        Set(value As Integer)
            My.Settings.vpoints = value
            My.Settings.Save()
        End Set
    End Property

    ' Sizes in screen units, a fraction of the screen's height; font_01 is the hint line's.
    Public ReadOnly font_01 As New GTA.Font(0.03F, GTA.FontScaling.ScreenUnits)
    Public ReadOnly font_02 As New GTA.Font(0.04F, GTA.FontScaling.ScreenUnits)

End Module
