''' <summary>
''' Branches of Hid and DeviceManagement that the jobs' tests don't take
''' </summary>
Public Class HidAndDeviceManagementTests

    <Fact>
    Public Sub DeviceNameMatchIgnoresABroadcastThatIsNoDeviceInterface()
        ' DBT_DEVTYP_VOLUME (2), although the name that follows is the device's path.
        Dim m As Message = FrmMainTests.Broadcast(&H8004, 2, "\\?\hid#board")

        Assert.False(New DeviceManagement().DeviceNameMatch(m, "\\?\hid#board"))
    End Sub

    <Theory>
    <InlineData(2, "mouse")>
    <InlineData(6, "keyboard")>
    Public Sub GetHidUsageNamesTheSystemMouseAndKeyboard(ByVal usage As Integer, ByVal expected As String)
        Dim caps As New Hid.HIDP_CAPS
        caps.UsagePage = 1
        caps.Usage = CUShort(usage)

        Assert.Equal(expected, New Hid().GetHidUsage(caps))
    End Sub

End Class
