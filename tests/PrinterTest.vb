Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports COPTRLib

' Tests read the stand-in printer's standard output, so they must not run side by side.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test a connected stand-in printer and the rows it prints, and puts the thread's
''' culture back afterwards.
''' </summary>
Public MustInherit Class PrinterTest
    Implements IDisposable
    Protected Const Esc As Char = ChrW(27)
    Private ReadOnly savedCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
    Protected ReadOnly printer As OPOSPOSPrinterClass = _
        ReceiptPrintUtil.InitializeOPOSReceiptPrinter(Guid.NewGuid().ToString(), "")

    ''' <summary>
    ''' Runs the action and returns the rows it wrote, leaving out the blank feeds.
    ''' </summary>
    Protected Shared Function Printed(ByVal action As Action) As String()
        Dim saved As TextWriter = Console.Out
        Dim output As New StringWriter
        Console.SetOut(output)
        Try
            action()
        Finally
            Console.SetOut(saved)
        End Try
        Return output.ToString().Split(vbLf).Where(Function(row) row <> "").ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ReceiptPrintUtil.ReleaseOPOSPrinter(printer)
        Thread.CurrentThread.CurrentCulture = savedCulture
    End Sub
End Class
