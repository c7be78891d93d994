' Stand-in for the USB HID library that MainForm.vb calls (a Windows DLL that can't be had here)
' and for the barrier controller behind it, vendor 6017, product 2000. Each report written is
' printed. Read tag (code 3 in byte 5) and read sensor (code 4) are answered with an input report
' whose byte 5 is the value of the setting HID_TAG or HID_SENSOR, 0 when unset; the form hears of
' it through OnRead on its own thread, where the library's window message would arrive.
Module HIDInterface
    Private Const DeviceVendorID As Integer = 6017
    Private Const DeviceProductID As Integer = 2000
    Private Const DeviceHandle As Integer = 1

    Private host As Object
    Private readNotify As Boolean
    Private inputReport(8) As Byte

    Public Function ConnectToHID(ByVal pHostWin As Integer) As Boolean
        host = System.Windows.Forms.Control.FromHandle(New IntPtr(pHostWin))
        host.OnPlugged(DeviceHandle)
        host.OnChanged()
        Return True
    End Function

    Public Sub DisconnectFromHID()
        readNotify = False
    End Sub

    Public Function hidGetHandle(ByVal pVendorID As Integer, ByVal pProductID As Integer) As Integer
        If pVendorID = DeviceVendorID And pProductID = DeviceProductID Then Return DeviceHandle
        Return 0
    End Function

    Public Function hidGetVendorID(ByVal pHandle As Integer) As Integer
        If pHandle = DeviceHandle Then Return DeviceVendorID
        Return 0
    End Function

    Public Function hidGetProductID(ByVal pHandle As Integer) As Integer
        If pHandle = DeviceHandle Then Return DeviceProductID
        Return 0
    End Function

    Public Sub hidSetReadNotify(ByVal pHandle As Integer, ByVal pValue As Boolean)
        If pHandle = DeviceHandle Then readNotify = pValue
    End Sub

    ' pData is element 0 of the caller's report: report id and 8 bytes.
    Public Function hidWriteEx(ByVal pVendorID As Integer, ByVal pProductID As Integer, ByRef pData As Byte) As Boolean
        If hidGetHandle(pVendorID, pProductID) = 0 Then Return False
        Dim report(8) As Byte
        For i As Integer = 0 To 8
            report(i) = System.Runtime.CompilerServices.Unsafe.Add(pData, i)
        Next
        Console.WriteLine("HID write: " & String.Join(" ", report))

        Dim setting As String
        Select Case report(5)
            Case 3
                setting = "HID_TAG"
            Case 4
                setting = "HID_SENSOR"
            Case Else
                Return True
        End Select
        inputReport(5) = CByte(Val(Environment.GetEnvironmentVariable(setting)))
        If readNotify Then host.BeginInvoke(New Action(Sub() host.OnRead(DeviceHandle)))
        Return True
    End Function

    Public Function hidRead(ByVal pHandle As Integer, ByRef pData As Byte) As Boolean
        If pHandle <> DeviceHandle Then Return False
        For i As Integer = 0 To 8
            System.Runtime.CompilerServices.Unsafe.Add(pData, i) = inputReport(i)
        Next
        Return True
    End Function
End Module
