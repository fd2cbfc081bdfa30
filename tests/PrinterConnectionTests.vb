Imports System.IO
Imports COPTRLib
Imports Xunit

Public Class PrinterConnectionTests
    Inherits PrinterTest

    <Fact>
    Public Sub ConnectsLoadsTheLogoAndReleasesThePrinter()
        Dim logoPath As String = Path.GetTempFileName()
        File.WriteAllBytes(logoPath, New Byte() {AscW("B"), AscW("M"), 0, 0})
        Dim connected As OPOSPOSPrinterClass = ReceiptPrintUtil.InitializeOPOSReceiptPrinter("ReceiptPrinter", logoPath)

        Assert.True(connected.Claimed And connected.DeviceEnabled)
        Assert.Equal(ReceiptPrintUtil.OPOS_SUCCESS, connected.ResultCode)
        Assert.True(ReceiptPrintUtil.IsOPOSPrinterReady(connected, False))
        ReceiptPrintUtil.ReleaseOPOSPrinter(connected)
        Assert.False(connected.Claimed)
        Assert.False(ReceiptPrintUtil.IsOPOSPrinterReady(connected, False))
        File.Delete(logoPath)
    End Sub

    <Fact>
    Public Sub ReadinessClaimsAgainOnlyWhenTheClaimCanBeHad()
        Assert.False(ReceiptPrintUtil.IsOPOSPrinterReady(Nothing, False))
        ' A blank logical name makes Open fail, so no claim is ever made.
        Dim unopened As OPOSPOSPrinterClass = ReceiptPrintUtil.InitializeOPOSReceiptPrinter("", "")
        Assert.False(unopened.Claimed)
        Assert.False(ReceiptPrintUtil.IsOPOSPrinterReady(unopened, False))

        Dim holder As New OPOSPOSPrinterClass
        holder.Open("SharedPrinter")
        holder.Claim(1000)
        Dim other As New OPOSPOSPrinterClass
        other.Open("SharedPrinter")
        Assert.False(ReceiptPrintUtil.IsOPOSPrinterReady(other, False))
        holder.Release()
        ' Once the holder releases, the readiness check itself claims and enables the other
        ' instance.
        Assert.True(ReceiptPrintUtil.IsOPOSPrinterReady(other, False))
        Assert.True(other.Claimed And other.DeviceEnabled)
        ' Closing both drops their names from the shared, process-wide claim set.
        other.Close()
        holder.Close()
    End Sub
End Class
