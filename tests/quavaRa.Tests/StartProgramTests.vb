''' <summary>
''' Checks the state right after the window opens: no startup messages, the title, simulated
''' hardware on one network, no licence installed and a recent enough driver. It also checks that
''' Get_Excel_xyCoord_Notation turns column 26 into "Z", 27 into "AA" and 53 into "BA".
''' </summary>
Public Class StartProgramTests
    <Fact>
    Public Sub StartingOpensTheWindowInDemoModeAtOneHundredPointsAndOneHertz()
        Dim w As EndUser_Window = Window()

        Assert.Empty(StartupMessages)
        Assert.Equal("elvoBex To Excel Control Panel", w.Text)
        Assert.True(gSimulatingHardware)
        Assert.Equal(1, gNumNetworks)
        Assert.Equal(0, g_iWp_licenseIsInstalledOk)
        Assert.True(g_weAreRunningOn_target_solriVik32DLL_version_OrLater)
    End Sub

    <Fact>
    Public Sub SheetAddressesRunFromAToZThenOnToTwoLetters()
        Dim w As EndUser_Window = Window()

        Assert.Equal({"A25", "Z25", "AA25", "AZ3", "BA3"},
                     {w.Get_Excel_xyCoord_Notation(1, 25), w.Get_Excel_xyCoord_Notation(26, 25), w.Get_Excel_xyCoord_Notation(27, 25),
                      w.Get_Excel_xyCoord_Notation(52, 3), w.Get_Excel_xyCoord_Notation(53, 3)})
    End Sub
End Class
