''' <summary>
''' Runs MainForm as the program does, once for all tests, and drives it through its TCP service
''' and its buttons while reading the report lines that the USB stand-in prints. The form is never
''' closed: its FormClosed ends the process.
''' </summary>
Public Class MainFormTests
    Private Shared ReadOnly output As New StringWriter()
    Private Shared form As Project1.MainForm

    Shared Sub New()
        Environment.SetEnvironmentVariable("HID_TAG", "65")
        Environment.SetEnvironmentVariable("HID_SENSOR", "1")
        Console.SetOut(output)
        ' The form is made and run on a thread of its own; that thread can't touch this class's
        ' fields before this constructor ends.
        Dim loaded As New ManualResetEvent(False)
        Dim running As Project1.MainForm = Nothing
        Dim ui As New Thread(Sub()
                                 running = New Project1.MainForm()
                                 AddHandler running.Load, Sub() loaded.Set()
                                 Application.Run(running)
                             End Sub)
        ui.IsBackground = True
        ui.Start()
        loaded.WaitOne(20000)
        form = running
    End Sub

    Private Shared Function Reports() As String()
        Return output.ToString().Split({Environment.NewLine}, StringSplitOptions.None).Where(Function(l) l.StartsWith("HID write: ")).ToArray()
    End Function

    ''' <summary>Runs action and returns the reports that it wrote.</summary>
    Private Shared Function Written(ByVal action As Action) As String()
        Dim before As Integer = Reports().Length
        action()
        Return Reports().Skip(before).ToArray()
    End Function

    Private Shared Function Report(ByVal code As Integer) As String
        Return "HID write: 0 0 0 0 0 " & code & " 0 0 0"
    End Function

    ''' <summary>Sends one command on a connection of its own and returns all that comes back before it closes.</summary>
    Private Shared Function Send(ByVal command As String) As String
        Using client As New TcpClient("127.0.0.1", 65454)
            client.ReceiveTimeout = 5000
            client.GetStream().Write(Encoding.ASCII.GetBytes(command), 0, command.Length)
            Return New StreamReader(client.GetStream()).ReadToEnd()
        End Using
    End Function

    Private Shared Sub Press(ByVal button As Button)
        form.Invoke(New Action(AddressOf button.PerformClick))
    End Sub

    <Fact>
    Public Sub TcpCommandsOneToFourWriteTheirCodeAndCloseWithNoAnswer()
        Dim commands() As String = {"1", " 2 ", "3" & vbCrLf, "4"}
        Dim codes() As Integer = {0, 1, 2, 5}
        For i As Integer = 0 To 3
            Dim command As String = commands(i)
            Dim answer As String = Nothing
            Assert.Equal({Report(codes(i))}, Written(Sub() answer = Send(command)))
            Assert.Equal("", answer)
        Next
    End Sub

    <Fact>
    Public Sub TcpReadCommandsAnswerTheDeviceValue()
        Dim answer As String = Nothing
        Assert.Equal({Report(3)}, Written(Sub() answer = Send("5")))
        Assert.Equal("65", answer)
        Assert.Equal({Report(4)}, Written(Sub() answer = Send("6")))
        Assert.Equal("1", answer)
    End Sub

    <Fact>
    Public Sub ButtonsWriteTheirCodes()
        ' Button1 starts a second listener on the port that the form already serves.
        Assert.Empty(Written(Sub() Press(form.Button1)))
        Assert.Equal({Report(0)}, Written(Sub() Press(form.Command1)))
        Assert.Equal({Report(1)}, Written(Sub() Press(form.Command2)))
        Assert.Equal({Report(2)}, Written(Sub() Press(form.Command3)))
        Assert.Equal({Report(5)}, Written(Sub() Press(form.Command4)))
        Assert.Equal({Report(3)}, Written(Sub() Press(form.Command5)))
        Assert.Equal({Report(4)}, Written(Sub() Press(form.Command6)))
    End Sub

    <Fact>
    Public Sub OtherInputIsClosedWithNoAnswerAndTheServiceGoesOn()
        Assert.Empty(Written(Sub() Assert.Equal("", Send("7"))))
        Assert.Empty(Written(Sub() Assert.Equal("", Send("abc"))))
        Using sendsNothing As New TcpClient("127.0.0.1", 65454)
        End Using
        Using reset As New TcpClient("127.0.0.1", 65454)
            reset.LingerState = New LingerOption(True, 0)
            reset.Client.Close()
        End Using
        ' A read command whose caller resets before the form, held busy here, answers it.
        form.BeginInvoke(New Action(Sub() Thread.Sleep(500)))
        Using reset As New TcpClient("127.0.0.1", 65454)
            reset.LingerState = New LingerOption(True, 0)
            reset.GetStream().Write(Encoding.ASCII.GetBytes("5"), 0, 1)
        End Using
        Assert.Equal("", Send("1"))
    End Sub
End Class
