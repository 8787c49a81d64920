#Region "Imports"


Imports Microsoft.Win32.SafeHandles
Imports System.Reflection
Imports System.Runtime.InteropServices

#End Region

''' <summary>
''' One test a job, each on a FrmMain shown as the program shows it, against the stand-in in stubs/
''' </summary>
Public Class FrmMainTests

#Region "HELPERS"

    ''' <summary>
    ''' Shows a new FrmMain, so that its Load runs, and clicks Find LPC1343 on it.
    ''' </summary>
    Friend Shared Function ShowAndFind() As FrmMain
        Dim form As New FrmMain
        ' Showing the form before the click lets its Load handler run first, so the search works
        ' on a form set up as in the program.
        form.Show()
        form.cmdFindDevice.PerformClick()
        Return form
    End Function

    ''' <summary>
    ''' Runs the form's messages, timer ticks included, until done() or after five seconds.
    ''' </summary>
    Private Shared Sub PumpUntil(ByVal done As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(5)
        ' Or evaluates both sides on every pass, and the loop stops once done() is True or the
        ' deadline passes; DoEvents runs queued messages and timer ticks, and Sleep keeps the loop
        ' from spinning.
        Do Until done() Or Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Friend Shared Function PrivateField(ByVal form As FrmMain, ByVal name As String) As Object
        ' The name must match a private instance field of FrmMain exactly; a wrong name makes
        ' GetField return Nothing, and the GetValue call then throws.
        Return GetType(FrmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    ''' <summary>
    ''' Builds a DEV_BROADCAST message in unmanaged memory: size, device type, reserved, class GUID, name.
    ''' </summary>
    Friend Shared Function Broadcast(ByVal wParam As Integer, ByVal deviceType As Integer, ByVal deviceName As String) As Message
        Dim name As IntPtr = Marshal.StringToHGlobalAuto(deviceName)
        ' One slot per character plus the terminating null, in bytes; for "ab" with two-byte
        ' characters that is 2 * (2 + 1) = 6 bytes, the last two zero.
        Dim nameBytes(Marshal.SystemDefaultCharSize * (deviceName.Length + 1) - 1) As Byte
        Marshal.Copy(name, nameBytes, 0, nameBytes.Length)
        Marshal.FreeHGlobal(name)

        ' The 28 bytes are three Integers (12) plus the 16-byte GUID, the size of
        ' DEV_BROADCAST_DEVICEINTERFACE that DeviceNameMatch uses as the offset of the name;
        ' zeroing them leaves reserved and the GUID at zero.
        Dim buffer As IntPtr = Marshal.AllocHGlobal(28 + nameBytes.Length)
        Marshal.Copy(New Byte(27) {}, 0, buffer, 28)
        Marshal.WriteInt32(buffer, 0, 28 + nameBytes.Length)
        Marshal.WriteInt32(buffer, 4, deviceType)
        Marshal.Copy(nameBytes, 0, New IntPtr(buffer.ToInt64 + 28), nameBytes.Length)
        ' &H219 is WM_DEVICECHANGE; the window handle is zero because the message is handed
        ' straight to WndProc by reflection.
        Return Message.Create(IntPtr.Zero, &H219, New IntPtr(wParam), buffer)
    End Function

    ''' <summary>
    ''' The stand-in's user32, to learn whether a notification handle is still registered.
    ''' </summary>
    Private Declare Function UnregisterDeviceNotification Lib "user32.dll" (ByVal Handle As IntPtr) As Boolean

    ''' <summary>
    ''' The device, read and write handles, in that order.
    ''' </summary>
    Private Shared Function FileHandles(ByVal form As FrmMain) As SafeFileHandle()
        Return New String() {"hidHandle", "readHandle", "writeHandle"}.Select(Function(name) CType(PrivateField(form, name), SafeFileHandle)).ToArray()
    End Function

    Private Shared Sub SendToWndProc(ByVal form As FrmMain, ByVal m As Message)
        ' WndProc is protected, so it is reached with NonPublic; an exception inside it arrives
        ' wrapped in a TargetInvocationException.
        GetType(FrmMain).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, New Object() {m})
    End Sub

#End Region

#Region "JOBS"

    <Fact>
    Public Sub FindListsTheBoardAndEnablesTheLedBoxes()
        Dim form As FrmMain = ShowAndFind()

        Assert.Equal(New Object() {"  Product ID = 3", "  Vendor ID= 1FC9", "Device detected:"}, form.Lst_ID.Items.Cast(Of Object).ToArray())
        Assert.True(form.Chk_LED0.Enabled And form.Chk_LED7.Enabled)

        ' A second search releases the handles and the registration of the first.
        Dim firstHandles() As SafeFileHandle = FileHandles(form)
        Dim firstRegistration As IntPtr = CType(PrivateField(form, "deviceNotificationHandle"), IntPtr)
        form.cmdFindDevice.PerformClick()
        Assert.True(firstHandles.All(Function(handle) handle.IsClosed))
        ' False shows that the second search already unregistered the first handle.
        Assert.False(UnregisterDeviceNotification(firstRegistration))
        form.Close()
    End Sub

    <Fact>
    Public Sub FindWithoutTheBoardSaysDeviceNotFound()
        ' The variable is set before the search and cleared in Finally, so later tests search with
        ' it unset.
        Environment.SetEnvironmentVariable("LPC1343_STUB_PID", "0004")
        Try
            Dim form As FrmMain = ShowAndFind()

            Assert.Equal("Device not found.", form.Lst_ID.Items(0))
            Assert.False(form.Chk_LED0.Enabled)
            form.Close()
        Finally
            Environment.SetEnvironmentVariable("LPC1343_STUB_PID", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub LedsWrittenComeBackInReadData()
        Dim form As FrmMain = ShowAndFind()
        form.Chk_LED0.Checked = True
        form.Chk_LED3.Checked = True

        ' The read result arrives through the form's message loop, so the test pumps messages
        ' instead of reading the text at once.
        PumpUntil(Function() form.Txt_ReadData.Text <> "")

        ' LED0 and LED3 give bits 0 and 3, 1 + 8 = 9, shown as "09 "; the red lamps are those same
        ' two bits.
        Assert.Equal("09 ", form.Txt_ReadData.Text)
        Dim lamps() As Panel = {form.Pnl_Indat0, form.Pnl_Indat1, form.Pnl_Indat2, form.Pnl_Indat3, _
                                form.Pnl_Indat4, form.Pnl_Indat5, form.Pnl_Indat6, form.Pnl_Indat7}
        Assert.Equal(New Color() {Color.Red, Color.Black, Color.Black, Color.Red, Color.Black, Color.Black, Color.Black, Color.Black}, _
                     lamps.Select(Function(lamp) lamp.BackColor).ToArray())
        form.Close()
    End Sub

    <Fact>
    Public Sub DeviceChangeMessagesForTheBoardOnly()
        Dim form As FrmMain = ShowAndFind()
        Dim path As String = CStr(PrivateField(form, "myDevicePathName"))

        ' &H8004 is a removal (DBT_DEVICEREMOVECOMPLETE) for another path, with device type 5 as
        ' in DeviceManagement, so the list keeps its three lines and the LED boxes stay enabled.
        SendToWndProc(form, Broadcast(&H8004, 5, "\\?\hid#vid_0000&pid_0000#other"))
        Assert.Equal(3, form.Lst_ID.Items.Count)
        Assert.True(form.Chk_LED0.Enabled)

        ' &H8000 is an arrival; the upper-case path checks that DeviceNameMatch ignores case.
        SendToWndProc(form, Broadcast(&H8000, 5, path.ToUpper()))
        Assert.Equal("My device attached.", form.Lst_ID.Items(0))

        SendToWndProc(form, Broadcast(&H8004, 5, path))
        Assert.Equal("My device removed.", form.Lst_ID.Items(0))
        ' Every control in the LED group box must be disabled after the board's removal, not just
        ' LED0.
        Assert.True(form.GB_LED.Controls.Cast(Of Control).All(Function(box) Not box.Enabled))
        form.Close()
    End Sub

    <Fact>
    Public Sub CloseClosesTheThreeHandles()
        Dim form As FrmMain = ShowAndFind()

        form.Close()

        ' The handles are still read from the closed form's fields and must all report IsClosed.
        Assert.True(FileHandles(form).All(Function(handle) handle.IsClosed))
    End Sub

#End Region

End Class
