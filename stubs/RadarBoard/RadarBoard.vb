' Stand-in for the radar board on com3: reads 32-byte commands on stdin and answers each on
' stdout with N 16-bit samples, low byte first, computed from the frequency and the sample's
' index, then the command's 4 frequency bytes as received.
Module RadarBoard
    Sub Main()
        Dim Input = Console.OpenStandardInput()
        Dim Output = Console.OpenStandardOutput()
        Dim Command(31) As Byte
        Do
            Dim Got = 0
            Do While Got < 32
                Dim Count = Input.Read(Command, Got, 32 - Got)
                If Count = 0 Then Return
                Got += Count
            Loop
            If Command(0) <> &H55 Then Continue Do
            ' Frequency in 100 Hz units and point count N, both low byte first.
            Dim Frequency = BitConverter.ToInt32(Command, 1)
            Dim Points = Command(7) + Command(8) * 256
            Dim Reply(Points * 2 + 3) As Byte
            For I = 0 To Points - 1
                Dim Sample = CInt(32767 + 32767 * Math.Sin(Frequency / 1000000.0 * I))
                Reply(2 * I) = Sample Mod 256
                Reply(2 * I + 1) = Sample \ 256
            Next
            Array.Copy(Command, 1, Reply, Points * 2, 4)
            Output.Write(Reply, 0, Reply.Length)
            Output.Flush()
        Loop
    End Sub
End Module
