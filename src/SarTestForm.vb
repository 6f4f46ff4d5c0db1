''' <summary>
''' Runs a serial-port capture loop from the form's Shown handler. It opens COM3 at 1,000,000 baud,
''' deletes Ans.dat, then polls the Start button's text as its run flag. While running, it sends a
''' 32-byte request built from the Center box and Plot and waits for the reply. It appends each
''' reply and a 20-byte 0xFF marker to Ans.dat. Start_Click toggles the flag, and FormClosing closes
''' the port and exits.
''' </summary>
Public Class SarTestForm
    ''' <summary>
    ''' Plot sets the sample count sent in the request and the reply length, and Samples and Reply
    ''' are sized from it.
    ''' </summary>
    Public Plot = 500
    Private Sub SarTestForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim Samples(Plot) As Integer
        Dim Reply(2 * Plot + 3) As Byte
        Dim FrameEnd(19) As Byte
        Dim I As Integer
        Dim SendHex(31) As Byte
        Me.Show()
        Port.BaudRate = 1000000
        ' SerialPort refuses a PortName change while open, so the port is closed first.
        If Port.IsOpen Then Port.Close()
        Port.PortName = "com3"
        Port.Open()
        For I = 0 To 19
            FrameEnd(I) = 255
        Next
        If System.IO.File.Exists("Ans.dat") Then Kill("Ans.dat")
        Do
            ' Shown never returns; the button text is the run flag, and DoEvents lets Start_Click
            ' change it.
            Do While Start.Text = "Start"
                System.Threading.Thread.Sleep(1)
                My.Application.DoEvents()
            Loop
            Dim Frequency As Integer
            ' Center is scaled by 10000 and masked non-negative, so "14.5" gives 145000.
            Frequency = Val(Center.Text) * 10000 And &H7FFFFFFF
            SendHex(0) = &H55
            ' Frequency goes little-endian into bytes 1–4; 145000 becomes 0x68, 0x36, 0x02, 0x00.
            SendHex(1) = Frequency Mod 256
            SendHex(2) = (Frequency \ 256) Mod 256
            SendHex(3) = (Frequency \ 65536) Mod 256
            SendHex(4) = (Frequency \ 16777216) Mod 256
            SendHex(5) = 0
            SendHex(6) = 0
            ' 500 is sent as 0xF4, 0x01.
            SendHex(7) = Plot Mod 256
            SendHex(8) = (Plot \ 256) Mod 256
            SendHex(9) = 1
            SendHex(10) = 0
            SendHex(11) = 0
            SendHex(12) = 0
            SendHex(13) = 0
            SendHex(14) = 0
            SendHex(15) = 0
            SendHex(16) = 0
            SendHex(17) = 0
            SendHex(18) = 0
            Do
                ' Stale bytes are dropped so BytesToRead counts only this reply.
                Port.DiscardInBuffer()
                ' Bytes 19–31 are never set and stay zero.
                Port.Write(SendHex, 0, 32)
                ' A reply is Plot*2+4 bytes (1004 for 500), and the read waits for all of it, or
                ' for Stop, which leaves a short reply unwritten.
                Do While Port.BytesToRead < Plot * 2 + 4 AndAlso Start.Text = "Stop"
                    System.Threading.Thread.Sleep(1)
                    My.Application.DoEvents()
                Loop
                If Port.BytesToRead < Plot * 2 + 4 Then Exit Do
                Port.Read(Reply, 0, Plot * 2 + 4)
                For I = 0 To Plot - 1
                    Samples(I) = Reply(2 * I) + Reply(2 * I + 1) * 256
                Next
                ' The whole reply, including its last four bytes, is appended, and FrameEnd marks
                ' the boundary between frames.
                My.Computer.FileSystem.WriteAllBytes("Ans.dat", Reply, True)
                My.Computer.FileSystem.WriteAllBytes("Ans.dat", FrameEnd, True)
                Beep()
            Loop Until Start.Text = "Start"
        Loop

    End Sub
    Private Sub Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Start.Click
        If Start.Text = "Start" Then
            Start.Text = "Stop"
        Else
            Start.Text = "Start"
        End If

    End Sub

    Private Sub SarTestForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' End stops the Shown loop, which would otherwise keep running.
        Port.Close()
        End
    End Sub
End Class
