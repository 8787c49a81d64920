#Region "Imports"


Imports System.Threading
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices

#End Region

Partial Friend Class FrmMain

#Region "DEFINES / DECLARATIONS / GLOBALS"

    Private deviceNotificationHandle As IntPtr
    Private exclusiveAccess As Boolean
    Private hidHandle As SafeFileHandle
    Private hidUsage As String
    Private myDeviceDetected As Boolean
    Private myDevicePathName As String
    Private readHandle As SafeFileHandle
    Private writeHandle As SafeFileHandle
    ' #Region "OBJECTS"

    ' make objects for access to the other classes' functions:
    ''' <summary>
    ''' class for basic communication functions 
    ''' </summary>
    ''' <remarks></remarks>
    Private MyDeviceManagement As New DeviceManagement

    ''' <summary>
    ''' class for basic HID communication functions 
    ''' </summary>
    ''' <remarks></remarks>
    Private MyHid As New Hid

    ''' <summary>
    ''' reference to this Form
    ''' </summary>
    ''' <remarks></remarks>
    Friend FrmMy As FrmMain


    ' #End Region

#End Region

#Region "GLOBALS used in PROGRAM, set by APP "
    ' #Region "GLOBALS"

    ''' <summary>
    ''' HID device interface GUID
    ''' </summary>
    ''' <remarks>filled in by HidD_GetHidGuid</remarks>
    Private hidGuid As Guid
    Private myDeviceOpened As Boolean
    ''' <summary>
    ''' 256 (&amp;H100) lies outside the byte range 0 to 255, so it means no report has been
    ''' received yet. Tmr_Read_Tick shows nothing until the first completed read replaces it with a
    ''' real byte.
    ''' </summary>
    Private InputReportData As Integer = &H100


    ' #End Region

#End Region

#Region "Methods"

#Region "-------SET UP METHODS"

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

#Region "OVERRIDES"
#End Region

#Region "INTERFACE EVENT HANDLERS"

    Friend Sub OnDeviceChange(ByVal m As Message)
        Try

            ' Find out what kind of message.

            If m.WParam.ToInt32 = &H8000 Then ' DBT_DEVICEARRIVAL

                ' myDevicePathName is Nothing until a device has been found.
                If MyDeviceManagement.DeviceNameMatch(m, myDevicePathName) Then
                    Lst_ID.Items.Insert(0, "My device attached.")

                End If

            ElseIf m.WParam.ToInt32 = &H8004 Then ' DBT_DEVICEREMOVECOMPLETE

                If MyDeviceManagement.DeviceNameMatch(m, myDevicePathName) Then
                    Lst_ID.Items.Insert(0, "My device removed.")
                    ' Clearing myDeviceOpened stops both the timer reads and the LED writes for
                    ' the removed device.
                    FrmMy.myDeviceDetected = False
                    FrmMy.myDeviceOpened = False
                    FrmMy.Chk_LED0.Enabled = False
                    FrmMy.Chk_LED1.Enabled = False
                    FrmMy.Chk_LED2.Enabled = False
                    FrmMy.Chk_LED3.Enabled = False
                    FrmMy.Chk_LED4.Enabled = False
                    FrmMy.Chk_LED5.Enabled = False
                    FrmMy.Chk_LED6.Enabled = False
                    FrmMy.Chk_LED7.Enabled = False
                End If

            End If


        Catch ex As Exception

            ' Shows the message box and then rethrows, so the caller still sees the failure.
            DisplayException(Name, ex)
            Throw
        End Try


    End Sub


#End Region

#Region "-------HID METHODS"


    Private Function FindHidDevice(ByRef VendorID As Integer, _
                                   ByVal ProductID As Integer) As Boolean


        ' At most 128 device paths can be examined.
        Dim DevicePathName(127) As String  ' Make the array providing enough elements for multiple instances 
        ' of the same device.


        ' Get the device's GUID. The GUID, defined by the Hid class and used here,
        ' is used by the OS to identify the device type among other functions. 
        ' The system's Plug-and-Play Manager reads the VendorID and ProductID from a device 
        ' when the user plugs it in.

        ' To communicate with the device, devices need a device name.
        ' This application can obtain the name to use from the GUID.

        Hid.HidD_GetHidGuid(hidGuid)

        ' FILL THE ARRAY WITH AVAILABLE DEVICE NAMES

        Dim DeviceFound As Boolean = MyDeviceManagement.FindDeviceFromGuid(hidGuid, DevicePathName)

        ' With no HID interfaces found, hidHandle is left untouched and myDeviceDetected stays
        ' False.
        If Not DeviceFound Then Return False

        ' Go through the array, looking for a match on VID and PID.

        Dim MemberIndex As Integer = 0
        ' Stops at the first device whose VID and PID both match, or after all 128 slots. Only the
        ' matching device's hidHandle is left open, and every other opened handle is closed.
        Do

            ' Open a Handle to the device to enable communication with it 
            ' (share mode 3 = FILE_SHARE_READ Or FILE_SHARE_WRITE, creation 3 = OPEN_EXISTING)

            hidHandle = FileIO.CreateFile(DevicePathName(MemberIndex), 0, 3, _
            IntPtr.Zero, 3, 0, 0)

            ' This handle was opened with no read or write access. It is kept for attribute and
            ' capability queries and for the read delegate.
            If Not (hidHandle.IsInvalid) Then

                ' The returned handle is valid, so find out if this is the device we're looking for 
                ' by testing its Vendor ID and Product ID. 

                ' Set the Size property of DeviceAttributes to the number of bytes in the structure.
                ' Call the DLL function that returns the device's Vendor ID, Product ID and 
                ' Product Version Number. Compare the values to those in this application. Store
                ' the Device Path Name of the matching device, which will be used to access the device.

                MyHid.DeviceAttributes.Size = Marshal.SizeOf(MyHid.DeviceAttributes)
                Dim Result As Boolean = Hid.HidD_GetAttributes(hidHandle, MyHid.DeviceAttributes)

                If (Result) Then

                    If ((MyHid.DeviceAttributes.VendorID = VendorID) And (MyHid.DeviceAttributes.ProductID = ProductID)) Then
                        Lst_ID.Items.Insert(0, "Device detected:")
                        Lst_ID.Items.Insert(0, "  Vendor ID= " & Hex(MyHid.DeviceAttributes.VendorID))
                        Lst_ID.Items.Insert(0, "  Product ID = " & Hex(MyHid.DeviceAttributes.ProductID))

                        ' The saved path is used later to open the read and write handles and to
                        ' recognise this device in WM_DEVICECHANGE messages.
                        myDeviceDetected = True
                        ' Save the DevicePathName for OnDeviceChange().
                        myDevicePathName = DevicePathName(MemberIndex)

                    Else
                        ' It's not a match, so close the handle.
                        myDeviceDetected = False
                        hidHandle.Close()

                    End If

                Else
                    ' There was a problem in retrieving the information.
                    myDeviceDetected = False
                    hidHandle.Close()

                End If       ' If (Result)

            End If
            ' If Not (hidHandle.IsInvalid)

            ' Keep looking until we find the device 
            ' or there are no devices left to examine.
            MemberIndex = MemberIndex + 1

        Loop Until (myDeviceDetected Or (MemberIndex = DevicePathName.Length))

        Return myDeviceDetected

    End Function

    Private Function FindTheHid() As Boolean

        Try

            ' Cleared first so that a failed or repeated search never leaves an earlier True in
            ' place, and the handles and notification registration of an earlier search are
            ' released before they are replaced.
            myDeviceOpened = False
            Shutdown()
            myDeviceDetected = False
            Dim VendorID As Integer = &H1FC9   '8137
            Dim ProductID As Integer = &H3   '3
            myDeviceDetected = FindHidDevice(VendorID, ProductID)

            If myDeviceDetected Then

                ' The connected device is the one that the application supports.

                ' Register to receive device notifications.
                Dim Result As Boolean = MyDeviceManagement.RegisterForDeviceNotifications(myDevicePathName, FrmMy.Handle, hidGuid, deviceNotificationHandle)
                ' Get the device's capabilities.

                MyHid.Capabilities = MyHid.GetDeviceCapabilities(hidHandle)

                ' Capabilities are read even when registration fails. In that case the read and
                ' write handles are never opened, myDeviceOpened stays False, the LED boxes stay
                ' disabled and the timer does nothing.
                If Result Then

                    ' Find out if the device is a system mouse or keyboard.
                    hidUsage = MyHid.GetHidUsage(MyHid.Capabilities)
                    GetInputReportBufferSize()

                    ' Get a handle to the device for the overlapped ReadFile() to monitor Input reports.
                    ' (&H80000000 = GENERIC_READ, &H40000000 = FILE_FLAG_OVERLAPPED)

                    readHandle = FileIO.CreateFile(myDevicePathName, &H80000000UI, _
                     3, _
                         IntPtr.Zero, 3, &H40000000, 0)

                    ' If readHandle is invalid, then Windows 2000 or Windows XP has
                    ' obtained exclusive read access to Input reports. The handle 
                    ' remains valid for feature reports.

                    If (readHandle.IsInvalid) Then

                        ' With input reports unavailable, myDeviceOpened stays False, so no reads
                        ' or LED writes are attempted.
                        exclusiveAccess = True

                        Lst_ID.Items.Insert(0, "The device is a system " & hidUsage & ".")

                        Lst_ID.Items.Insert(0, "Windows 2000 and Windows XP obtain exclusive access to Input and Output reports for this devices.")
                        Lst_ID.Items.Insert(0, "Applications can access Feature reports only.")

                    Else
                        ' (readhandle is valid)
                        ' The device is not a system keyboard, or the operating system is not Windows 2000 or 
                        ' Windows XP, and the device isn't open to other applications. 

                        ' Get a handle to the device for WriteFile() to send Output reports.
                        ' (&H40000000 = GENERIC_WRITE)

                        writeHandle = FileIO.CreateFile(myDevicePathName, &H40000000UI, _
                        3, _
                         IntPtr.Zero, 3, 0, 0)


                        ' Flush any waiting reports from the input buffer.
                        MyHid.FlushQueue(readHandle)
                        ' myDeviceOpened gates both the timer reads and every LED write. It is set
                        ' only after readHandle and writeHandle have been assigned, which is what
                        ' lets those methods use the handles without a Nothing check.
                        myDeviceOpened = True
                        ' The designer creates all eight LED boxes disabled, and this is the only
                        ' place that enables them. Enabling a box does not raise CheckedChanged.
                        FrmMy.Chk_LED0.Enabled = True
                        FrmMy.Chk_LED1.Enabled = True
                        FrmMy.Chk_LED2.Enabled = True
                        FrmMy.Chk_LED3.Enabled = True
                        FrmMy.Chk_LED4.Enabled = True
                        FrmMy.Chk_LED5.Enabled = True
                        FrmMy.Chk_LED6.Enabled = True
                        FrmMy.Chk_LED7.Enabled = True


                    End If ' If (readhandle.IsInvalid) 

                End If  ' If Result...

            Else
                Lst_ID.Items.Insert(0, "Device not found.")

            End If      ' If myDeviceDetected

            ' True means only that the device was found, not that the read and write handles were
            ' opened.
            Return myDeviceDetected


        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try
    End Function

#End Region
    Private Sub cmdFindDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindDevice.Click

        Try

            FindTheHid()

        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try
    End Sub

    Private Sub DeviceHasChanged()
        Try
            If myDeviceDetected Then
                MyDeviceManagement.StopReceivingDeviceNotifications(deviceNotificationHandle)
            End If
            myDeviceDetected = False
        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Bit n of the result is set when Chk_LEDn is checked. For example, LED0 and LED3 checked
    ''' gives &amp;H09, and all eight give &amp;HFF, so the value always fits in the Byte written to
    ''' the report.
    ''' </summary>
    Private Function GetLEDDat() As Integer
        Dim ledData As Integer
        If Chk_LED0.Checked = True Then
            ledData = 1
        Else
            ledData = 0
        End If
        If Chk_LED1.Checked = True Then
            ledData = ledData Or &H2
        End If
        If Chk_LED2.Checked = True Then
            ledData = ledData Or &H4
        End If
        If Chk_LED3.Checked = True Then
            ledData = ledData Or &H8
        End If
        If Chk_LED4.Checked = True Then
            ledData = ledData Or &H10
        End If
        If Chk_LED5.Checked = True Then
            ledData = ledData Or &H20
        End If
        If Chk_LED6.Checked = True Then
            ledData = ledData Or &H40
        End If
        If Chk_LED7.Checked = True Then
            ledData = ledData Or &H80
        End If
        Return ledData
    End Function

    ''' <summary>
    ''' Only called while myDeviceOpened is True, which guarantees that writeHandle has been
    ''' assigned.
    ''' </summary>
    Private Sub WriteOutputReport()

        Dim outReport() As Byte = Nothing 'Dim to size and set the 1st byte
        ' device - 'Validate the handles
        If Not writeHandle.IsInvalid() Then
            If (MyHid.Capabilities.OutputReportByteLength > 0) Then

                ' The length comes from the device capabilities and includes the report ID byte at
                ' index 0. The LED byte goes at index 1, so the length must be at least 2.
                Array.Resize(outReport, MyHid.Capabilities.OutputReportByteLength)

                '   Report ID
                outReport(0) = &H0

                '   set the LED data array
                outReport(1) = CType(GetLEDDat(), Byte)

                'The host determines which HID report protocol when sending an Output report.
                'Pass the appropriate handle for the output report protocol; 
                'for example, to use the control pipe Endpoint Zero, 
                'you would pass hidHandle. Otherwise, pass the writeHandle.
                Dim outputReportProtocol As Hid.OutputReportViaInterruptTransfer = New Hid.OutputReportViaInterruptTransfer
                outputReportProtocol.Write(outReport, writeHandle)

            Else
                Lst_ID.Items.Insert(0, "The HID doesn't have an Output report.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only called from the timer while myDeviceOpened is True, so readHandle has been assigned.
    ''' </summary>
    Private Sub ReadInputReport()

        Dim inputReport() As Byte = Nothing 'Dim to size and set the 1st byte
        Dim success As Boolean = False

        If Not readHandle.IsInvalid() Then
            ' When the device has no input report, nothing is read and InputReportData keeps its
            ' last value.
            If (MyHid.Capabilities.InputReportByteLength > 0) Then

                'Set the size of the Input report buffer.
                Array.Resize(inputReport, MyHid.Capabilities.InputReportByteLength)


                Dim inputReportProtocol As Hid.InputReportViaInterruptTransfer = New Hid.InputReportViaInterruptTransfer
                Dim Worker As New ReadInputReportDelegate(AddressOf inputReportProtocol.Read)

                ' Worker is passed as the state so that GetInputReportData can call EndInvoke on
                ' it. The ByRef values given here are not written back into this method's locals.
                Worker.BeginInvoke(hidHandle, readHandle, writeHandle, myDeviceDetected, inputReport, _
                   success, AddressOf GetInputReportData, Worker)


            Else
                ' There are no reports of this type.
            End If  'If (MyHid.Capabilities.InputReportByteLength > 0)

        End If  'If Not readHandle.IsInvalid()

    End Sub


    Private Sub frmMain_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        Try

            Shutdown()

        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try
    End Sub

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            ' FrmMy must be set before FindTheHid uses FrmMy.Handle to register for notifications.
            FrmMy = Me


            Startup()

            ' Tmr_Read is enabled in the designer and ticks every 500 ms from startup, so this
            ' flag must be False until a device is opened.
            myDeviceOpened = False

        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Gets the number of Input report buffers of the device.
    ''' </summary>
    Private Sub GetInputReportBufferSize()
        Try

            Dim value As Integer
            MyHid.GetNumberOfInputBuffers(hidHandle, value)


        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' The signature must match InputReportViaInterruptTransfer.Read for AddressOf to bind. The
    ''' three ByRef parameters are returned only through EndInvoke.
    ''' </summary>
    Private Delegate Sub ReadInputReportDelegate(ByVal hidHandle As SafeFileHandle, ByVal readHandle As SafeFileHandle, _
                                                 ByVal writeHandle As SafeFileHandle, ByRef myDeviceDetected As Boolean, _
                                                 ByRef readBuffer() As Byte, ByRef success As Boolean)
    Private Sub GetInputReportData(ByVal ar As System.IAsyncResult)
        Dim readBuffer() As Byte = Nothing
        Dim success As Boolean
        Try

            ' The state object is the delegate instance passed last to BeginInvoke. EndInvoke must
            ' be called on that same instance.
            Dim Worker As ReadInputReportDelegate = CType(ar.AsyncState, ReadInputReportDelegate)
            ' EndInvoke is the only place where the ByRef arguments of the asynchronous Read come
            ' back. Before this call, readBuffer and success still hold their local defaults.
            Worker.EndInvoke(myDeviceDetected, readBuffer, success, ar)

            ' Process both successful and unsuccessful reads here as desired.     

            If (ar.IsCompleted And success) Then
                ' Byte 0 of the buffer is the report ID, so the first data byte is at index 1.
                ' This runs on a thread-pool callback thread, so it only stores the value, and the
                ' timer updates the controls on the UI thread.
                InputReportData = readBuffer(1)
            End If

        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try
    End Sub

    Private Sub InitializeDisplay()
        Dim DataString As String
        Try
            Dim myInd As Short
            For myInd = 0 To &HFF
                DataString = String.Format("{0:X2} ", myInd)
            Next myInd
        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' readHandle and writeHandle are assigned only after a successful open, so each handle is
    ''' checked for Nothing first. deviceNotificationHandle stays IntPtr.Zero if registration never
    ''' happened.
    ''' </summary>
    Private Sub Shutdown()
        Try


            If Not (hidHandle Is Nothing) Then
                If Not (hidHandle.IsInvalid) Then
                    hidHandle.Close()
                End If
            End If

            If Not (readHandle Is Nothing) Then
                If Not (readHandle.IsInvalid) Then
                    readHandle.Close()
                End If
            End If
            If Not (writeHandle Is Nothing) Then
                If Not (writeHandle.IsInvalid) Then
                    writeHandle.Close()
                End If
            End If

            MyDeviceManagement.StopReceivingDeviceNotifications(deviceNotificationHandle)


        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try
    End Sub


    Private Sub Startup()
        Try


            MyHid = New Hid
            ' #Region "USER PROGRAMMING / Initialize Various Display Readouts"

            InitializeDisplay()

            ' #End Region


        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Try

            ' Only WM_DEVICECHANGE is diverted here, and the base WndProc still processes every
            ' message afterwards.
            If m.Msg = &H219 Then ' WM_DEVICECHANGE
                OnDeviceChange(m)

            End If
            ' Let the base form process the message.
            MyBase.WndProc(m)

        Catch ex As Exception

            DisplayException(Name, ex)
            Throw
        End Try
    End Sub

#End Region

#Region "--SPECIAL SUBS / FUNCTIONS "


    Public Shared Sub DisplayException(ByVal moduleName As String, ByVal e As Exception)

        ' Create an error message.

        Dim Message As String = "Exception: " & e.Message & ControlChars.CrLf & _
            "Module: " & moduleName & ControlChars.CrLf & _
            "Method: " & e.TargetSite.Name

        Dim caption As String = "Unexpected Exception"

        MessageBox.Show(Message, caption, MessageBoxButtons.OK)

    End Sub

#End Region

#Region "PROGRAM SUBS&FUNC"
    ''' <summary>
    ''' set the 8 avail. leds to show incoming digital data
    ''' </summary>
    ''' <param name="outdat"></param>
    ''' <remarks></remarks>
    Private Sub Pnl_Display(ByVal outdat As Integer)
        ' Bit n of outdat lights Pnl_Indatn red and a clear bit paints it black. For example, &H81
        ' lights lamps 0 and 7, and only the low eight bits are looked at.
        If (outdat And 1) = 0 Then
            Pnl_Indat0.BackColor = Color.Black
        Else : Pnl_Indat0.BackColor = Color.Red
        End If
        If (outdat And 2) = 0 Then
            Pnl_Indat1.BackColor = Color.Black
        Else : Pnl_Indat1.BackColor = Color.Red
        End If
        If (outdat And 4) = 0 Then
            Pnl_Indat2.BackColor = Color.Black
        Else : Pnl_Indat2.BackColor = Color.Red
        End If
        If (outdat And 8) = 0 Then
            Pnl_Indat3.BackColor = Color.Black
        Else : Pnl_Indat3.BackColor = Color.Red
        End If

        If (outdat And &H10) = 0 Then
            Pnl_Indat4.BackColor = Color.Black
        Else : Pnl_Indat4.BackColor = Color.Red
        End If
        If (outdat And &H20) = 0 Then
            Pnl_Indat5.BackColor = Color.Black
        Else : Pnl_Indat5.BackColor = Color.Red
        End If

        If (outdat And &H40) = 0 Then
            Pnl_Indat6.BackColor = Color.Black
        Else : Pnl_Indat6.BackColor = Color.Red
        End If

        If (outdat And &H80) = 0 Then
            Pnl_Indat7.BackColor = Color.Black
        Else : Pnl_Indat7.BackColor = Color.Red
        End If
    End Sub
#End Region

#Region "HID SUBS / FCNs"

#End Region

#Region "--- event handlers"


    ''' <summary>
    ''' Receive report from LPC1343
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Tmr_Read_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tmr_Read.Tick

        If myDeviceOpened Then ' check for interface availability
            ' Skips the display while the value is still the 256 sentinel. For example, a received
            ' &H5A shows "5A " and lights lamps 1, 3, 4 and 6.
            If InputReportData < &H100 Then
                Txt_ReadData.Text = String.Format("{0:X2} ", InputReportData)
                Pnl_Display(InputReportData)

            End If
            ' The read is started after the display is updated, so each tick shows the result of
            ' an earlier read, not this one.
            ReadInputReport()

        End If

    End Sub
    ''' <summary>
    ''' Every LED box sends the full eight-bit state from GetLEDDat, not just its own bit, so the
    ''' board always receives the complete pattern.
    ''' </summary>
    Private Sub Chk_LED0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_LED0.CheckedChanged
        If myDeviceOpened Then
            WriteOutputReport()
        End If
    End Sub

    Private Sub Chk_LED1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_LED1.CheckedChanged
        If myDeviceOpened Then
            WriteOutputReport()

        End If
    End Sub

    Private Sub Chk_LED2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_LED2.CheckedChanged
        If myDeviceOpened Then
            WriteOutputReport()
        End If
    End Sub

    Private Sub Chk_LED3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_LED3.CheckedChanged
        If myDeviceOpened Then
            WriteOutputReport()
        End If
    End Sub

    Private Sub Chk_LED4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_LED4.CheckedChanged
        If myDeviceOpened Then
            WriteOutputReport()
        End If
    End Sub

    Private Sub Chk_LED5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_LED5.CheckedChanged
        If myDeviceOpened Then
            WriteOutputReport()
        End If
    End Sub

    Private Sub Chk_LED6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_LED6.CheckedChanged
        If myDeviceOpened Then
            WriteOutputReport()
        End If
    End Sub

    Private Sub Chk_LED7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_LED7.CheckedChanged
        If myDeviceOpened Then
            WriteOutputReport()
        End If
    End Sub
#End Region
End Class
