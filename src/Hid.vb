#Region "Imports"


Imports System.Threading
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices

#End Region

''' <summary>
''' hid.dll declarations and the HID functions that FrmMain uses
''' </summary>
''' <remarks></remarks>
Friend Class Hid

#Region "DEFINES / DECLARATIONS / GLOBALS"

    ''' <summary>
    ''' HidP_GetCaps returns this when the capabilities were read
    ''' </summary>
    Private Const HIDP_STATUS_SUCCESS As Integer = &H110000

    ''' <summary>
    ''' milliseconds that a read waits for an Input report before it is cancelled
    ''' </summary>
    Private Const READ_TIMEOUT As Integer = 3000

    <StructLayout(LayoutKind.Sequential)> _
    Friend Structure HIDD_ATTRIBUTES
        Public Size As Integer
        Public VendorID As UShort
        Public ProductID As UShort
        Public VersionNumber As UShort
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Friend Structure HIDP_CAPS
        Public Usage As UShort
        Public UsagePage As UShort
        Public InputReportByteLength As UShort
        Public OutputReportByteLength As UShort
        Public FeatureReportByteLength As UShort
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=17)> Public Reserved() As UShort
        Public NumberLinkCollectionNodes As UShort
        Public NumberInputButtonCaps As UShort
        Public NumberInputValueCaps As UShort
        Public NumberInputDataIndices As UShort
        Public NumberOutputButtonCaps As UShort
        Public NumberOutputValueCaps As UShort
        Public NumberOutputDataIndices As UShort
        Public NumberFeatureButtonCaps As UShort
        Public NumberFeatureValueCaps As UShort
        Public NumberFeatureDataIndices As UShort
    End Structure

    ''' <summary>
    ''' Vendor ID, Product ID and version, filled in by HidD_GetAttributes
    ''' </summary>
    Public DeviceAttributes As HIDD_ATTRIBUTES

    ''' <summary>
    ''' report lengths and usage, filled in by GetDeviceCapabilities
    ''' </summary>
    Public Capabilities As HIDP_CAPS

#End Region

#Region "API FUNCTIONS"

    Friend Declare Sub HidD_GetHidGuid Lib "hid.dll" (ByRef HidGuid As System.Guid)

    Friend Declare Function HidD_GetAttributes Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, _
        ByRef Attributes As HIDD_ATTRIBUTES) As Boolean

    Private Declare Function HidD_GetPreparsedData Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, _
        ByRef PreparsedData As IntPtr) As Boolean

    Private Declare Function HidD_FreePreparsedData Lib "hid.dll" (ByVal PreparsedData As IntPtr) As Boolean

    Private Declare Function HidP_GetCaps Lib "hid.dll" (ByVal PreparsedData As IntPtr, ByRef Capabilities As HIDP_CAPS) As Integer

    Private Declare Function HidD_GetNumInputBuffers Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, _
        ByRef NumberBuffers As Integer) As Boolean

    Private Declare Function HidD_FlushQueue Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle) As Boolean

#End Region

#Region "Methods"

    ''' <summary>
    ''' Reads the report lengths, usage page and usage of the device.
    ''' </summary>
    ''' <param name="hidHandle">handle from CreateFile</param>
    ''' <returns>the capabilities; all zero when they could not be read</returns>
    Friend Function GetDeviceCapabilities(ByVal hidHandle As SafeFileHandle) As HIDP_CAPS

        Dim caps As New HIDP_CAPS
        Dim preparsedData As IntPtr

        If HidD_GetPreparsedData(hidHandle, preparsedData) Then
            If HidP_GetCaps(preparsedData, caps) <> HIDP_STATUS_SUCCESS Then
                caps = New HIDP_CAPS
            End If
            HidD_FreePreparsedData(preparsedData)
        End If

        Return caps

    End Function

    ''' <summary>
    ''' Names the system device that the usage page and usage stand for.
    ''' </summary>
    ''' <param name="MyCapabilities">capabilities from GetDeviceCapabilities</param>
    ''' <returns>"mouse" or "keyboard" (usage page 1, usage 2 or 6), else an empty string</returns>
    Friend Function GetHidUsage(ByVal MyCapabilities As HIDP_CAPS) As String

        If MyCapabilities.UsagePage = 1 Then
            If MyCapabilities.Usage = 2 Then Return "mouse"
            If MyCapabilities.Usage = 6 Then Return "keyboard"
        End If
        Return ""

    End Function

    Friend Function GetNumberOfInputBuffers(ByVal hidDeviceObject As SafeFileHandle, ByRef numberOfInputBuffers As Integer) As Boolean

        Return HidD_GetNumInputBuffers(hidDeviceObject, numberOfInputBuffers)

    End Function

    ''' <summary>
    ''' Throws away the Input reports that wait in the device's buffer.
    ''' </summary>
    Friend Function FlushQueue(ByVal hidHandle As SafeFileHandle) As Boolean

        Return HidD_FlushQueue(hidHandle)

    End Function

#End Region

#Region "REPORT TRANSFERS"

    ''' <summary>
    ''' sends an Output report on the interrupt OUT pipe
    ''' </summary>
    Friend Class OutputReportViaInterruptTransfer

        ''' <param name="outputReportBuffer">report ID at index 0, then the report data</param>
        ''' <param name="writeHandle">handle opened with GENERIC_WRITE</param>
        ''' <returns>True when the whole report was written</returns>
        Friend Function Write(ByVal outputReportBuffer() As Byte, ByVal writeHandle As SafeFileHandle) As Boolean

            Dim numberOfBytesWritten As Integer
            Dim success As Boolean = FileIO.WriteFile(writeHandle, outputReportBuffer, outputReportBuffer.Length, _
                                                      numberOfBytesWritten, IntPtr.Zero)
            Return success And (numberOfBytesWritten = outputReportBuffer.Length)

        End Function

    End Class

    ''' <summary>
    ''' reads an Input report from the interrupt IN pipe with an overlapped ReadFile
    ''' </summary>
    Friend Class InputReportViaInterruptTransfer

        ''' <summary>
        ''' Waits up to READ_TIMEOUT for the report and cancels the read when none comes.
        ''' The parameters follow FrmMain's ReadInputReportDelegate.
        ''' </summary>
        ''' <param name="readHandle">handle opened with GENERIC_READ and FILE_FLAG_OVERLAPPED</param>
        ''' <param name="readBuffer">sized to InputReportByteLength; filled with the report</param>
        ''' <param name="success">True only when the read completed</param>
        Friend Sub Read(ByVal hidHandle As SafeFileHandle, ByVal readHandle As SafeFileHandle, ByVal writeHandle As SafeFileHandle, _
                        ByRef myDeviceDetected As Boolean, ByRef readBuffer() As Byte, ByRef success As Boolean)

            Dim eventObject As IntPtr = FileIO.CreateEvent(IntPtr.Zero, True, False, IntPtr.Zero)
            Dim overlapped As New NativeOverlapped
            overlapped.EventHandle = eventObject

            ' The buffer and the OVERLAPPED must stay in place until the read has ended.
            Dim unmanagedBuffer As IntPtr = Marshal.AllocHGlobal(readBuffer.Length)
            Dim unmanagedOverlapped As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(overlapped))
            Marshal.StructureToPtr(overlapped, unmanagedOverlapped, False)

            Try
                Dim numberOfBytesRead As Integer
                FileIO.ReadFile(readHandle, unmanagedBuffer, readBuffer.Length, numberOfBytesRead, unmanagedOverlapped)

                ' ReadFile signals the event when the read completes, at once or later.
                If FileIO.WaitForSingleObject(eventObject, READ_TIMEOUT) = FileIO.WAIT_OBJECT_0 Then
                    Marshal.Copy(unmanagedBuffer, readBuffer, 0, readBuffer.Length)
                    success = True
                Else
                    FileIO.CancelIo(readHandle)
                    success = False
                End If
            Finally
                Marshal.FreeHGlobal(unmanagedOverlapped)
                Marshal.FreeHGlobal(unmanagedBuffer)
                FileIO.CloseHandle(eventObject)
            End Try

        End Sub

    End Class

#End Region

End Class
