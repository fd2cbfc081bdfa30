Imports COPTRLib
Imports POSOPOSPrintUtil

''' <summary>
''' A point-of-sale program's part: connect to the receipt printer, print a short Thai and
''' English receipt, then open the cash drawer. The first argument, when there is one, is the
''' logo file.
''' </summary>
Module Program
    Sub Main(ByVal args As String())
        Dim logoPath As String = ""
        If args.Length > 0 Then logoPath = args(0)
        Dim printer As OPOSPOSPrinterClass = ReceiptPrintUtil.InitializeOPOSReceiptPrinter("ReceiptPrinter", logoPath)
        If Not ReceiptPrintUtil.IsOPOSPrinterReady(printer, True) Then Exit Sub

        ReceiptPrintUtil.SetPrintThaiFont(printer, 1)
        ReceiptPrintUtil.PrintInCenter(printer, "ร้านกาแฟ Coffee Shop", 1, 1, False, True, False)
        ReceiptPrintUtil.PrintIn4ColumnAmountFirst(printer, 1, "กาแฟเย็น Iced coffee", "2", "45.00", "90.00")
        ReceiptPrintUtil.PrintIn4ColumnAmountFirst(printer, 1, "ขนมปังปิ้ง Toast", "1", "35.00", "35.00")
        ReceiptPrintUtil.PrintLineAcrossPage(printer)
        ReceiptPrintUtil.PrintLeftRight(printer, 1, "รวมทั้งสิ้น Total", "125.00")
        ReceiptPrintUtil.PrintBarCode(printer, "8850999320014")
        ReceiptPrintUtil.FeedAndCutPaper(printer)
        ReceiptPrintUtil.ReleaseOPOSPrinter(printer)

        ReceiptPrintUtil.OpenCashDrawer("CashDrawer")
    End Sub
End Module
