Imports FenteTia

Public Class LogWriterTests

    <Fact>
    Public Sub LogFileIsReturnedAndPrintedOnlyOnceEnabled()
        Dim reg As New RegPlug("LogWriterTests")
        ' The log goes to a fresh temp folder, which the Finally deletes with everything in it.
        reg._FileLocation = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(reg._FileLocation)
        Dim saved As TextWriter = Console.Out
        Try
            Dim log As New LogWriter("LogWriterTests", reg)
            ' Before EnableLogging, writes are not stored, so GetLog has nothing to return.
            log.WriteErrorOnly("not stored", 1)
            Assert.Null(log.GetLog())
            log.EnableLogging(True)
            Assert.True(log.WriteErrorOnly("disk full", 1))
            Assert.True(log.WriteInfomationOnly("started", 2))
            Dim text As String = log.GetLog()
            ' Empty lines are dropped, so the header and one line per write remain, in the order
            ' they were written.
            Dim lines() As String = text.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(3, lines.Length)
            Assert.Equal("Start Error Log for today", lines(0))
            Assert.StartsWith("Error Occured at ", lines(1))
            Assert.EndsWith(" disk full", lines(1))
            Assert.StartsWith("Info Occured at ", lines(2))
            Dim printed As New StringWriter()
            Console.SetOut(printed)
            log.PrintLog()
            ' PrintLog writes the same text GetLog returned, followed by one newline.
            Assert.Equal(text & Environment.NewLine, printed.ToString())
        Finally
            Console.SetOut(saved)
            Directory.Delete(reg._FileLocation, True)
        End Try
    End Sub
End Class
