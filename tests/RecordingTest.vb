Public Class RecordingTest
    ' Through the program's own form, on its own thread, with the board's stand-in on com3.
    <Fact>
    Public Sub StartRecordsEachReplyToAnsDatUntilStop()
        File.WriteAllText("Ans.dat", "stale")
        Dim Form As Radar.SarTestForm = Nothing
        Dim Painted = False
        Dim Ui As New Thread(Sub()
                                 Form = New Radar.SarTestForm
                                 AddHandler Form.Paint, Sub() Painted = True
                                 Application.Run(Form)
                             End Sub)
        Ui.IsBackground = True
        Ui.SetApartmentState(ApartmentState.STA)
        Ui.Start()
        WaitFor(Function() Not File.Exists("Ans.dat"))
        ' The window is on screen: it gets painted.
        WaitFor(Function() Painted)
        ' Plot goes out in 16 bits, so 65546 gets a 10-sample reply, short of what is awaited:
        ' Stop must end that wait and write nothing of it.
        Form.Invoke(Sub()
                        Form.Plot = 65546
                        CType(Form.Controls("Start"), Button).PerformClick()
                    End Sub)
        Thread.Sleep(1000)
        Form.Invoke(Sub()
                        CType(Form.Controls("Start"), Button).PerformClick()
                        Form.Plot = 500
                    End Sub)
        Thread.Sleep(1000)
        ' 24 MHz is 240000 = &H3A980 in 100 Hz units; 433.92 MHz is 4339200 = &H423600.
        Dim Length = Record(Form, "24", {&H80, &HA9, &H3, 0}, 0)
        Record(Form, "433.92", {0, &H36, &H42, 0}, Length)
    End Sub

    Private Function Record(Form As Radar.SarTestForm, Frequency As String, Echo As Byte(), From As Integer) As Integer
        Dim Click = Sub() CType(Form.Controls("Start"), Button).PerformClick()
        Form.Invoke(Sub()
                        Form.Controls("Center").Text = Frequency
                        Click()
                    End Sub)
        WaitFor(Function() File.Exists("Ans.dat") AndAlso New FileInfo("Ans.dat").Length >= From + 2 * 1024)
        Form.Invoke(Click)
        Thread.Sleep(1000)
        Dim Data = File.ReadAllBytes("Ans.dat")
        Thread.Sleep(1000)
        Assert.Equal(Data.Length, New FileInfo("Ans.dat").Length)
        Assert.Equal(0, Data.Length Mod 1024)
        For Frame = From To Data.Length - 1 Step 1024
            Assert.Equal(Echo, Data.Skip(Frame + 1000).Take(4).ToArray())
            Assert.All(Data.Skip(Frame + 1004).Take(20), Sub(B) Assert.Equal(255, B))
        Next
        Return Data.Length
    End Function

    Private Sub WaitFor(Condition As Func(Of Boolean))
        Dim Deadline = Date.Now.AddSeconds(30)
        Do Until Condition()
            Assert.True(Date.Now < Deadline, "timed out")
            Thread.Sleep(50)
        Loop
    End Sub
End Class
