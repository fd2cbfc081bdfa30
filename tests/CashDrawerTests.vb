Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

Public Class CashDrawerTests
    Inherits PrinterTest

    <Fact>
    Public Sub OpensTheDrawerAndLogsEachStep()
        Dim logFolder As String = Path.Combine(Application.StartupPath, "Log")
        If Directory.Exists(logFolder) Then Directory.Delete(logFolder, True)
        Dim opened As Boolean
        ' Without its Log folder the drawer still opens.
        Assert.Equal({"Cash drawer CashDrawer opened."}, Printed(Sub() opened = ReceiptPrintUtil.OpenCashDrawer("CashDrawer")))
        Assert.True(opened)

        Directory.CreateDirectory(logFolder)
        Printed(Sub() opened = ReceiptPrintUtil.OpenCashDrawer("CashDrawer"))
        Assert.True(opened)
        Dim log As String() = File.ReadAllLines(Path.Combine(logFolder, "OPOSLog_" & Format(Now, "ddMMyyyy") & ".txt"))
        ' Each log line is a timestamp, " : " and a message, and only the message is compared; the
        ' seventh line is a rule of 74 dashes closing the process.
        Assert.Equal({"Open Drawer Name.", "Claim Drawer.", "Open Cash Drawer.", "Disable And Release Drawer.", _
                      "Finish Release Device.", "Finish Open Cash Drawer Process."}, _
                     log.Take(6).Select(Function(line) line.Substring(line.IndexOf(" : ") + 3)))
        Assert.Equal(New String("-"c, 74), log(6))
    End Sub

    <Fact>
    Public Sub OpensTheDrawerOnABackgroundThread()
        Dim saved As TextWriter = Console.Out
        Dim output As New StringWriter
        Console.SetOut(output)
        Try
            ReceiptPrintUtil.OpenCashDrawerWithThread("ThreadDrawer")
            Dim deadline As Date = Now.AddSeconds(10)
            ' The threaded call can return before the drawer opens, so this polls every 20 ms for
            ' up to ten seconds; Console.Out is process-wide, so the background write lands in
            ' this writer.
            Do Until output.ToString() <> "" Or Now > deadline
                Thread.Sleep(20)
            Loop
        Finally
            Console.SetOut(saved)
        End Try
        Assert.Equal("Cash drawer ThreadDrawer opened." & Environment.NewLine, output.ToString())
    End Sub
End Class
