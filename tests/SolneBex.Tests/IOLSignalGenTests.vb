Public Class IOLSignalGenTests

    ''' <summary>
    ''' What the generator wrote to the IO-Link master stand-in's outputs: control word and reference
    ''' (big-endian, reference scaled by 10000), one pair per write. The generator goes on writing
    ''' while the file is read, so it is opened for shared writing.
    ''' </summary>
    Private Shared Function Outputs(log As String) As List(Of Integer())
        Dim lines As New List(Of String)
        Using reader As New StreamReader(New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            While Not reader.EndOfStream
                lines.Add(reader.ReadLine())
            End While
        End Using
        Return lines.Where(Function(l) l.Length > 0).Select(Function(l) l.Split(" "c).Skip(1).Select(Function(b) Convert.ToInt32(b, 16)).ToArray()).
            Select(Function(b) {b(0) << 8 Or b(1), CShort(b(2) << 8 Or b(3))}).ToList()
    End Function

    <Fact>
    Public Sub SquareWave_ReachesTheOutputsUntilPaused()
        Dim log As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".log")
        Environment.SetEnvironmentVariable("TMG_OUTPUTS_LOG", log)
        Try
            Dim generator As New IOLink_SignalGenerator.SignalGenerator With {
                .OutputShape = IOLink_SignalGenerator.SignalShape.SquareWave, .Minimum = 0.5, .Maximum = 1.5, .Frequency = 4}
            generator.Initialize()
            For i As Integer = 1 To 50
                If File.Exists(log) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Threading.Thread.Sleep(600)
            generator.Pause()
            Threading.Thread.Sleep(100)
            Dim written = Outputs(log)

            Dim running = written.TakeWhile(Function(o) o(0) = 3).Select(Function(o) o(1)).ToList()
            Assert.Equal({5000, 15000}, running.Distinct().OrderBy(Function(v) v))
            Assert.True(running.Count > 100)
            Assert.Equal({0, 0}, written.Last())
        Finally
            Environment.SetEnvironmentVariable("TMG_OUTPUTS_LOG", Nothing)
        End Try
    End Sub

End Class
