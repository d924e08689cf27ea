''' <summary>
''' Checks that channels switched on in the driver window become the digitize list, stay chosen when
''' it reopens without clicks, and that enabling only 9 leaves none.
''' </summary>
Public Class ChannelsTests
    Private Shared Function ChosenChannels() As String
        ' Renders the first gNumDigiCh digitize entries as net.device.module.channel,
        ' comma-joined.
        Return String.Join(",", gDigiChan.Take(gNumDigiCh).Select(Function(c) $"{c.netNum}.{c.deviceNum}.{c.moduleNum}.{c.chanNum}"))
    End Function

    <Fact>
    Public Sub ChannelsBuildsTheDigitizeListFromTheChannelsSwitchedOnInTheDriverWindow()
        ' An empty result means no message box appeared.
        Assert.Empty(ChooseChannels("2,5"))
        Assert.Equal(2, gNumDigiCh)
        Assert.Equal("1.1.1.2,1.1.1.5", ChosenChannels())

        ' Opened again without clicks, the driver window keeps the channels chosen before.
        Assert.Empty(ChooseChannels(Nothing))
        Assert.Equal("1.1.1.2,1.1.1.5", ChosenChannels())

        Assert.Empty(ChooseChannels("9"))
        Assert.Equal(0, gNumDigiCh)
    End Sub
End Class
