Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Partial Friend Class MainForm
	Inherits System.Windows.Forms.Form

	'USB Vendor and Product Identifiers. Set these to your USB device's values.
	Private pendingRead As Short

	Private Const VendorID As Short = 6017
	Private Const ProductID As Short = 2000
	Private asy As AsynchronousSocketListener

	Private Const BufferInSize As Short = 8
	Private Const BufferOutSize As Short = 8
	Private BufferIn(BufferInSize) As Byte
	Private BufferOut(BufferOutSize) As Byte
	'--------------------------------------------------------------------------------------------------
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Byte 5 carries the command code: 0 raise arm, 1 lower arm, 2 alarm on, 5 alarm off, 3
		' read tag, 4 read sensor. TCP commands 1 to 6 map to these same codes.
		BufferOut(5) = 0
		hidWriteEx(VendorID, ProductID, BufferOut(0))

	End Sub
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		BufferOut(5) = 1
		Call hidWriteEx(VendorID, ProductID, BufferOut(0))
	End Sub

	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		BufferOut(5) = 2
		Call hidWriteEx(VendorID, ProductID, BufferOut(0))
	End Sub

	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		BufferOut(5) = 5
		Call hidWriteEx(VendorID, ProductID, BufferOut(0))
	End Sub

	Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
		' pendingRead makes OnRead forward byte 5 of the next input report to the TCP caller, if
		' one is waiting. OnRead resets it.
		pendingRead = 1
		BufferOut(5) = 3
		Call hidWriteEx(VendorID, ProductID, BufferOut(0))
	End Sub

	Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
		pendingRead = 2
		BufferOut(5) = 4
		Call hidWriteEx(VendorID, ProductID, BufferOut(0))
	End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim asy As AsynchronousSocketListener
        asy = New AsynchronousSocketListener()
        AddHandler asy.leersens, AddressOf leerSensorP
        Try
            asy.Main()
        Catch ex As SocketException
            ' The form's own listener already holds the port.
        End Try

    End Sub

    '--------------------------------------------------------------------------------------------------
    '
    ' MODULE-LEVEL START AND END SUBROUTINES
    '
    '--------------------------------------------------------------------------------------------------
    Private Sub MainForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        ' Perform any initialization tasks.

        Call ConnectToHID(Handle.ToInt32)



        pendingRead = 0
        asy = New AsynchronousSocketListener()
        ' Both events are raised from the socket receive callback, so their handlers are passed
        ' to the UI thread, where the buttons write to the same buffer.
        AddHandler asy.leersens, Sub() Invoke(New System.Windows.Forms.MethodInvoker(AddressOf leerSensorP))
        AddHandler asy.leerId, Sub() Invoke(New System.Windows.Forms.MethodInvoker(AddressOf leerRfidP))
        asy.Main()
    End Sub

    Private Sub leerRfidP()
        pendingRead = 1
        BufferOut(5) = 3
        Call hidWriteEx(VendorID, ProductID, BufferOut(0))
    End Sub
    Private Sub leerSensorP()
        pendingRead = 2
        BufferOut(5) = 4
        Call hidWriteEx(VendorID, ProductID, BufferOut(0))
    End Sub

    ''' <summary>
    ''' The accept thread is a foreground thread and may be blocked in WaitOne, so Kill ends the
    ''' process after the device and sockets are released.
    ''' </summary>
    Private Sub MainForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DisconnectFromHID()
        asy.closeConex()
        System.Diagnostics.Process.GetCurrentProcess.Kill()

    End Sub

    '--------------------------------------------------------------------------------------------------
    '
    ' DETECT INSERTION OR REMOVAL OF THE DEVICE
    ' Called by mDeviceChange when a device is inserted or removed.
    '
    '--------------------------------------------------------------------------------------------------
    Public Sub OnPlugged(ByVal pHandle As Integer)
        If ((hidGetVendorID(pHandle) = VendorID) And (hidGetProductID(pHandle) = ProductID)) Then

        End If
    End Sub

    '--------------------------------------------------------------------------------------------------
    '
    Public Sub OnUnplugged(ByVal pHandle As Integer)
        If ((hidGetVendorID(pHandle) = VendorID) And (hidGetProductID(pHandle) = ProductID)) Then

        End If
    End Sub

    '--------------------------------------------------------------------------------------------------
    '
    ' DETECT INPUT REPORTS
    ' Called by mDeviceChange when the application receives a change notification
    ' and a device is attached or removed.
    '
    '--------------------------------------------------------------------------------------------------
    Public Sub OnChanged()

        Dim hidHandle As Integer

        ' If a device was inserted, enable a notification message if the device is removed.
        ' hidGetHandle() will find the device's handle if it's attached, or zero if not attached.

        hidHandle = hidGetHandle(VendorID, ProductID)
        Call hidSetReadNotify(hidHandle, True)

    End Sub


    '--------------------------------------------------------------------------------------------------
    '
    ' INPUT AND OUPUT USING PERMANENT READ NOTIFICATION, ASYNCHRONOUS WRITES, AND SWITCHES AND BUTTONS
    ' Called by mDeviceChange when the application receives a change notification
    ' and the device is removed.
    '
    '--------------------------------------------------------------------------------------------------
    Public Sub OnRead(ByVal pHandle As Integer)
        Dim strs As String

        If (hidRead(pHandle, BufferIn(0))) Then

            If pendingRead = 1 And AsynchronousSocketListener.lastHandler IsNot Nothing Then

                ' With Option Strict Off the byte becomes its decimal text. A value of 65 is sent
                ' as the two ASCII bytes "6" and "5", not as one byte.
                strs = BufferIn(5)
                Dim byteData As Byte() = System.Text.Encoding.ASCII.GetBytes(strs)

                ' lastHandler is the connection of the last TCP command. SendCallback closes it,
                ' clears it and sets allDone, so for commands 5 and 6 no new connection is accepted
                ' until the device report arrives here.
                AsynchronousSocketListener.lastHandler.BeginSend(byteData, 0, byteData.Length, 0, New AsyncCallback(AddressOf AsynchronousSocketListener.SendCallback), AsynchronousSocketListener.lastHandler)

            ElseIf pendingRead = 2 And AsynchronousSocketListener.lastHandler IsNot Nothing Then

                strs = BufferIn(5)
                Dim byteData As Byte() = System.Text.Encoding.ASCII.GetBytes(strs)

                AsynchronousSocketListener.lastHandler.BeginSend(byteData, 0, byteData.Length, 0, New AsyncCallback(AddressOf AsynchronousSocketListener.SendCallback), AsynchronousSocketListener.lastHandler)
            End If
            pendingRead = 0
        End If


    End Sub


    '--------------------------------------------------------------------------------------------------
    '
    ' OUTPUT USING ASYNCHRONOUS WRITES
    '
    '--------------------------------------------------------------------------------------------------
    Public Sub WriteSomeData()
        ' Byte 5 is not reset here, so this write repeats the last command code.
        BufferOut(0) = 0
        BufferOut(1) = 10
        ' USB Write (using built-in Asynchronous I/O method):
        Call hidWriteEx(VendorID, ProductID, BufferOut(0))
    End Sub

    ''' <summary>
    ''' Per-connection receive state. buffer has 1025 elements, but receives are limited to
    ''' BufferSize bytes.
    ''' </summary>
    Public Class StateObject
        Public workSocket As Socket = Nothing
        Public Const BufferSize As Integer = 1024
        Public buffer(BufferSize) As Byte
        Public sb As New StringBuilder
        Public Sub New()
        End Sub
    End Class
    '
    ' Esta clase trabaja de forma asincronica, es decir, tiene hilos separados que literalmente
    ' escuchan, son bloqueantes. por esta razon, no es segura de invocar directamente.
    Public Class AsynchronousSocketListener
        Public Delegate Sub leerRFID()
        Public Delegate Sub leerSensor()

        Public Event leerId As leerRFID
        Public Event leersens As leerSensor

        Dim listener As Socket
        Dim listening As Boolean
        ''' <summary>
        ''' lastHandler is shared so OnRead can reply on the connection of the last command.
        ''' allDone is shared by every listener instance.
        ''' </summary>
        Public Shared lastHandler As Socket
        Public Shared allDone As New ManualResetEvent(False)
        Public Sub New()
        End Sub
        ' Main Thread

        Public Sub Main()
            listening = True
            Dim ipAddress As System.Net.IPAddress = System.Net.IPAddress.Parse("127.0.0.1")
            Dim localEndPoint As New IPEndPoint(ipAddress, 65454)
            Console.WriteLine(ipAddress)
            listener = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            listener.Bind(localEndPoint)
            listener.Listen(100)

            Dim asyncThread As New Thread(AddressOf accion)
            asyncThread.Start()

        End Sub
        Public Sub accion()
            Try
                While listening = True

                    ' allDone is set only once a connection has been answered or dropped, and
                    ' closed, so this loop accepts one connection at a time. Reset comes before
                    ' BeginAccept so an earlier Set cannot release WaitOne early.
                    allDone.Reset()
                    listener.BeginAccept(New AsyncCallback(AddressOf AcceptCallback), listener)
                    allDone.WaitOne()

                End While
            Catch ex As Exception
            End Try
        End Sub
        Public Sub AcceptCallback(ByVal ar As IAsyncResult)
            Try
                Dim listener As Socket = CType(ar.AsyncState, Socket)
                Dim handler As Socket = listener.EndAccept(ar)
                Dim state As New StateObject
                state.workSocket = handler
                ' Only one receive is posted per connection, so the whole command must arrive in
                ' the first read.
                handler.BeginReceive(state.buffer, 0, StateObject.BufferSize, 0, New AsyncCallback(AddressOf ReadCallback), state)
            Catch ex As Exception
                allDone.Set()
            End Try
        End Sub

        Public Sub ReadCallback(ByVal ar As IAsyncResult)

            ' This local hides the form's buffer, so each TCP command writes a fresh zeroed report
            ' with only byte 5 set.
            Dim BufferOut(BufferOutSize) As Byte

            Dim content As String = String.Empty
            Dim state As StateObject = CType(ar.AsyncState, StateObject)
            Dim handler As Socket = state.workSocket

            Dim bytesRead As Integer
            Try
                bytesRead = handler.EndReceive(ar)
            Catch ex As SocketException
                ' A reset connection is closed below like one that sent nothing.
            End Try
            If bytesRead > 0 Then
                state.sb.Append(Encoding.ASCII.GetString(state.buffer, 0, bytesRead))
                content = state.sb.ToString

                Console.WriteLine("CONTENIDO : " + content)
                ' TryParse accepts surrounding white space, so "3" followed by CR LF gives 3.
                ' Other text gives 0, and like a number outside 1 to 6 is closed with no answer.
                Dim i As Integer
                Integer.TryParse(content, i)


                Dim result As String = ""
                ' Set before the events are raised so OnRead replies to this connection.
                lastHandler = handler
                Select Case i
                    Case 1
                        BufferOut(5) = 0
                        hidWriteEx(VendorID, ProductID, BufferOut(0))
                        ' result is empty, so this sends zero bytes. The reply is the connection
                        ' being closed in SendCallback.
                        Send(handler, result)

                    Case 2
                        BufferOut(5) = 1
                        Call hidWriteEx(VendorID, ProductID, BufferOut(0))
                        Send(handler, result)
                    Case 3
                        BufferOut(5) = 2
                        Call hidWriteEx(VendorID, ProductID, BufferOut(0))
                        Send(handler, result)
                    Case 4
                        BufferOut(5) = 5
                        Call hidWriteEx(VendorID, ProductID, BufferOut(0))
                        Send(handler, result)
                    Case 5
                        ' No Send here. OnRead answers on lastHandler with byte 5 of the next input
                        ' report.
                        RaiseEvent leerId()
                    Case 6
                        RaiseEvent leersens()
                    Case Else
                        Send(handler, result)
                End Select

            Else
                handler.Close()
                allDone.Set()
            End If
        End Sub

        Public Sub Send(ByVal handler As Socket, ByVal data As String)
            Dim byteData As Byte() = System.Text.Encoding.ASCII.GetBytes(data)
            handler.BeginSend(byteData, 0, byteData.Length, 0, _
                New AsyncCallback(AddressOf SendCallback), handler)
        End Sub

        ''' <summary>
        ''' Shared so OnRead can pass it too. Each connection carries one command and is closed
        ''' after one reply.
        ''' </summary>
        Public Shared Sub SendCallback(ByVal ar As IAsyncResult)
            Dim handler As Socket = CType(ar.AsyncState, Socket)
            Try
                handler.EndSend(ar)
                handler.Shutdown(SocketShutdown.Both)
            Catch ex As SocketException
                ' The caller has reset the connection.
            End Try
            handler.Close()
            lastHandler = Nothing
            allDone.Set()
        End Sub

        Public Sub closeConex()
            listening = False
            Try
                allDone.Close()
            Catch ex As Exception

            End Try
            Try
                listener.Close()
            Catch ex As Exception

            End Try
            ' Each close has its own Try, so a failure such as lastHandler being Nothing before
            ' any command does not skip the rest.
            Try
                lastHandler.Close()
            Catch ex As Exception

            End Try

        End Sub


    End Class

End Class
