Imports System.Threading
Imports Xunit

Public Class ReceiptPrintingTests
    Inherits PrinterTest

    <Fact>
    Public Sub SwitchesThePrinterAndTheThreadToThai()
        ' Selector 1 switches the thread culture to th-TH, the culture AnsiCodePage's Chr and Asc
        ' take their code page from, sets character set 121 and writes one ESC t command.
        Dim rows As String() = Printed(Sub() ReceiptPrintUtil.SetPrintThaiFont(printer, 1))
        Assert.Equal("th-TH", Thread.CurrentThread.CurrentCulture.Name)
        Assert.Equal(121, printer.CharacterSet)
        Assert.Equal({Esc & "t" & ChrW(&HF8C8)}, rows)

        Dim other = ReceiptPrintUtil.InitializeOPOSReceiptPrinter("Page26Printer", "")
        ' Selector 2 on a second printer writes nothing and leaves the character set off 121; that
        ' printer is released afterwards.
        Assert.Empty(Printed(Sub() ReceiptPrintUtil.SetPrintThaiFont(other, 2)))
        Assert.NotEqual(121, other.CharacterSet)
        ReceiptPrintUtil.ReleaseOPOSPrinter(other)
    End Sub

    <Fact>
    Public Sub PrintsOneLineCentredLeftOrRightWithStyles()
        Dim rows As String() = Printed(Sub()
                                           ' The two set style flags come out as ESC|uC then
                                           ' ESC|bC after ESC|cA; centred text carries no padding,
                                           ' since ESC|cA leaves the centring to the printer.
                                           ReceiptPrintUtil.PrintInCenter(printer, "Receipt", 0, 1, True, True, False)
                                           ReceiptPrintUtil.PrintLeft(printer, "Cashier", 0)
                                           ' The third style flag alone gives ESC|2C, and right
                                           ' alignment is likewise left to ESC|rA.
                                           ReceiptPrintUtil.PrintRight(printer, "Thank you", 0, 1, False, False, True)
                                       End Sub)
        Assert.Equal({Esc & "|cA" & Esc & "|uC" & Esc & "|bCReceipt", Esc & "|NCashier", Esc & "|rA" & Esc & "|2CThank you"}, rows)
    End Sub

    <Fact>
    Public Sub CutsTextWiderThanTheRowWithTwoDots()
        Dim rows As String() = Printed(Sub()
                                           ' 42 characters fill the row and print whole; 43 are
                                           ' cut to 40 plus "..", keeping the row at 42.
                                           ReceiptPrintUtil.PrintLeft(printer, New String("x"c, 42), 0)
                                           ReceiptPrintUtil.PrintLeft(printer, New String("x"c, 43), 0)
                                           ' Double width halves the row to 21, so 22 characters
                                           ' are cut to 19 plus "..".
                                           ReceiptPrintUtil.PrintInCenter(printer, New String("x"c, 22), 0, 1, False, False, True)
                                       End Sub)
        Assert.Equal({Esc & "|N" & New String("x"c, 42), Esc & "|N" & New String("x"c, 40) & "..", _
                      Esc & "|cA" & Esc & "|2C" & New String("x"c, 19) & ".."}, rows)
    End Sub

    <Fact>
    Public Sub PrintsLeftAndRightOnOneRowShorteningTheLeft()
        Dim rows As String() = Printed(Sub()
                                           ' The gap is padded: 5 + 29 + 8 = 42.
                                           ReceiptPrintUtil.PrintLeftRight(printer, 0, "Total", "1,250.00")
                                           ' 40 + 8 = 48 is over 42, so the left text gives way:
                                           ' 32 characters plus "..", then 34 + 8 = 42.
                                           ReceiptPrintUtil.PrintLeftRight(printer, 0, New String("x"c, 40), "1,250.00")
                                           ' When the right text leaves the left no room, the
                                           ' expected row is both joined with no gap and no cut,
                                           ' 43 characters.
                                           ReceiptPrintUtil.PrintLeftRight(printer, 0, "abc", New String("y"c, 40))
                                       End Sub)
        Assert.Equal({Esc & "|NTotal" & Space(29) & "1,250.00", Esc & "|N" & New String("x"c, 32) & "..1,250.00", _
                      Esc & "|Nabc" & New String("y"c, 40)}, rows)
    End Sub

    <Fact>
    Public Sub PrintsTheRightTextFromTheMiddleWrapped()
        Dim rows As String() = Printed(Sub()
                                           ' The right text starts at column 21, half the row
                                           ' ("Cash" plus 17 spaces), takes 21 characters there,
                                           ' and the rest wraps to a new row at the left edge.
                                           ReceiptPrintUtil.PrintLeftRightMiddle(printer, 0, "Cash", "Thank you for shopping with us")
                                           ' A left text of 22 already passes the middle, so the
                                           ' right text follows it after one space.
                                           ReceiptPrintUtil.PrintLeftRightMiddle(printer, 0, New String("x"c, 22), "Visa")
                                       End Sub)
        Assert.Equal({Esc & "|NCash" & Space(17) & "Thank you for shoppin", Esc & "|Ng with us", _
                      Esc & "|N" & New String("x"c, 22) & " Visa"}, rows)
    End Sub

    <Fact>
    Public Sub PrintsThreeColumnRows()
        Dim rows As String() = Printed(Sub()
                                           ' 6 + 24 puts the quantity at column 30, and the amount
                                           ' is right-aligned in the last 11 columns: 30 + 1 + 11
                                           ' = 42.
                                           ReceiptPrintUtil.PrintIn3Column(printer, 0, "Coffee", "2", "90.00")
                                           ' The Old variant, given style 1 and three False flags,
                                           ' is expected to print the same row.
                                           ReceiptPrintUtil.PrintIn3ColumnOld(printer, 0, "Coffee", "2", "90.00", 1, False, False, False)
                                           ' With the quantity first it takes five columns, and
                                           ' the amount ends the row: 5 + 6 + 26 + 5 = 42.
                                           ReceiptPrintUtil.PrintIn3ColumnAmountFirst(printer, 0, "2", "Coffee", "90.00")
                                           ' A 13-digit amount does not fit the 11 amount columns
                                           ' and comes out as its first nine digits between two
                                           ' spaces.
                                           ReceiptPrintUtil.PrintIn3Column(printer, 0, "Coffee", "2", "1234567890123")
                                       End Sub)
        Assert.Equal({Esc & "|NCoffee" & Space(24) & "2" & Space(6) & "90.00", _
                      Esc & "|NCoffee" & Space(24) & "2" & Space(6) & "90.00", _
                      Esc & "|N2    Coffee" & Space(26) & "90.00", _
                      Esc & "|NCoffee" & Space(24) & "2 123456789 "}, rows)
    End Sub

    <Fact>
    Public Sub PrintsFourColumnItemRows()
        Dim name As String = New String("n"c, 50)
        Dim rows As String() = Printed(Sub()
                                           ' The name gets 21 columns, followed by the quantity
                                           ' and then price and total, each ending ten columns on:
                                           ' 21 + 1 + 5 + 5 + 5 + 5 = 42.
                                           ReceiptPrintUtil.PrintIn4Column(printer, 0, "Coffee", "2", "45.00", "90.00")
                                           ' With the quantity first in six columns: 6 + 6 + 15 +
                                           ' 5 + 5 + 5 = 42.
                                           ReceiptPrintUtil.PrintIn4ColumnAmountFirst(printer, 0, "Coffee", "2", "45.00", "90.00")
                                           ReceiptPrintUtil.PrintIn4ColumnAmountFirstOld(printer, 0, "Coffee", "2", "45.00", "90.00", 1, False, False, False, False)
                                           ' With the last flag set, a 50-character name fills the
                                           ' first row after the quantity (36 characters). The
                                           ' other 14 go on a second row, indented six, which also
                                           ' carries price and total: 6 + 14 + 7 + 15 = 42.
                                           ReceiptPrintUtil.PrintIn4ColumnAmountFirst(printer, 0, name, "2", "45.00", "90.00", 1, False, False, False, True)
                                       End Sub)
        Assert.Equal({Esc & "|NCoffee" & Space(15) & "2     45.00     90.00", _
                      Esc & "|N2     Coffee" & Space(15) & "45.00     90.00", _
                      Esc & "|N2     Coffee" & Space(15) & "45.00     90.00", _
                      Esc & "|N2     " & New String("n"c, 36), _
                      Esc & "|N" & Space(6) & New String("n"c, 14) & Space(7) & "45.00     90.00"}, rows)
    End Sub

    <Fact>
    Public Sub PrintsRulesAcrossThePage()
        Dim rows As String() = Printed(Sub()
                                           ' The plain rule is an underlined row of 42 spaces; the
                                           ' other two are 42 underscores and 42 equals signs.
                                           ReceiptPrintUtil.PrintLineAcrossPage(printer)
                                           ReceiptPrintUtil.PrintDotLineAcrossPage(printer)
                                           ReceiptPrintUtil.PrintDoubleDotLineAcrossPage(printer)
                                       End Sub)
        Assert.Equal({Esc & "|N" & Esc & "|uC" & Space(42), Esc & "|N" & New String("_"c, 42), Esc & "|N" & New String("="c, 42)}, rows)
        ' Line spacing is expected back at its starting value of 30 after the rules.
        Assert.Equal(30, printer.RecLineSpacing)
    End Sub

    <Fact>
    Public Sub PrintsTextWrappedAcrossThePage()
        Dim rows As String() = Printed(Sub()
                                           ' Text longer than the row wraps after 42 characters,
                                           ' so 50 gives rows of 42 and 8.
                                           ReceiptPrintUtil.PrintAcrossPage(printer, New String("x"c, 50), 0)
                                           ' The left text is padded to a full row (40 + 2), and
                                           ' the right text goes right-aligned on the next row (34
                                           ' + 8).
                                           ReceiptPrintUtil.PrintLeftRightAcrossPage(printer, 0, New String("y"c, 40), "1,250.00")
                                           ' With 42 columns and 2 as the next argument, only the
                                           ' first two of three lines come out, split at the line
                                           ' breaks.
                                           ReceiptPrintUtil.PrintMultipleLine(printer, "Line one" & vbCrLf & "Line two" & vbCrLf & "Line three", 0, 42, 2, False, False, False)
                                       End Sub)
        Assert.Equal({Esc & "|N" & New String("x"c, 42), Esc & "|N" & New String("x"c, 8), _
                      Esc & "|N" & New String("y"c, 40) & Space(2), Esc & "|N" & Space(34) & "1,250.00", _
                      Esc & "|NLine one", Esc & "|NLine two"}, rows)
    End Sub

    <Fact>
    Public Sub MeasuresAndSplitsTextWithoutPrinting()
        Dim rows As String() = Printed(Sub()
                                           Assert.True(ReceiptPrintUtil.IsTextFitInOneLine(printer, 0, New String("x"c, 42), False))
                                           Assert.False(ReceiptPrintUtil.IsTextFitInOneLine(printer, 0, New String("x"c, 43), False))
                                           ' With the last flag set, 22 characters no longer fit,
                                           ' matching the 21 columns that double width leaves.
                                           Assert.False(ReceiptPrintUtil.IsTextFitInOneLine(printer, 0, New String("x"c, 22), True))
                                           ' Splitting by width cuts every 10 characters and
                                           ' leaves the short rest last; the printer overload
                                           ' splits at line breaks.
                                           Assert.Equal({"abcdefghij", "klmnopqrst", "uvwxy"}, _
                                                        ReceiptPrintUtil.TextArrayForMultilpleLine(10, "abcdefghijklmnopqrstuvwxy"))
                                           Assert.Equal({"Line one", "Line two"}, _
                                                        ReceiptPrintUtil.TextArrayForMultilpleLine(printer, "Line one" & vbCrLf & "Line two"))
                                       End Sub)
        ' Measuring and splitting write nothing to the printer.
        Assert.Empty(rows)
    End Sub

    <Fact>
    Public Sub FeedsAndCutsPaper()
        Dim rows As String() = Printed(Sub()
                                           ' A feed of 3 is ESC|3lF, and a count of 0 writes
                                           ' nothing.
                                           ReceiptPrintUtil.FeedPrinterPaper(printer, 3)
                                           ReceiptPrintUtil.FeedPrinterPaper(printer, 0)
                                           ReceiptPrintUtil.FeedAndCutPaper(printer)
                                           ' The default cut is ESC|100fP. A value above 100 comes
                                           ' out as 100, and a cut of 0 writes no row. Only the
                                           ' feed of 3 shows up as its own ESC|3lF before the cut.
                                           ReceiptPrintUtil.FeedAndCutPaper(printer, 1, 150)
                                           ReceiptPrintUtil.FeedAndCutPaper(printer, 1, 0)
                                           ReceiptPrintUtil.FeedAndCutPaper(printer, 3, 100)
                                       End Sub)
        Assert.Equal({Esc & "|3lF", Esc & "|100fP", Esc & "|100fP", Esc & "|3lF" & Esc & "|100fP"}, rows)
    End Sub

    <Fact>
    Public Sub PrintsTheStoredLogo()
        Dim rows As String() = Printed(Sub()
                                           ' Bitmap number 1, the default, is printed with ESC|1B;
                                           ' number 3 writes nothing.
                                           ReceiptPrintUtil.PrintBitmapLogo(printer)
                                           ReceiptPrintUtil.PrintBitmapLogo(printer, 3)
                                       End Sub)
        Assert.Equal({Esc & "|1B"}, rows)
    End Sub

    <Fact>
    Public Sub PrintsBarcodes()
        Dim rows As String() = Printed(Sub()
                                           ' The default symbology reaches the printer as 104, and
                                           ' the Code128 constant passes 110.
                                           ReceiptPrintUtil.PrintBarCode(printer, "8850999320014")
                                           ReceiptPrintUtil.PrintBarCode(printer, "ABC-123", ReceiptPrintUtil.PTR_BCS_Code128, 100, 300, ReceiptPrintUtil.PTR_BC_TEXT_BELOW)
                                       End Sub)
        Assert.Equal({"[barcode 104] 8850999320014", "[barcode 110] ABC-123"}, rows)
    End Sub

    <Fact>
    Public Sub PrintsTheCodePageTestText()
        Dim rows As String() = Printed(Sub() ReceiptPrintUtil.TestText(printer))
        ' The sample text with code 80 fills the first row, then codes 81 to 255 go 25 to a row.
        Assert.Equal(8, rows.Length)
        ' Only the opening of the first row is compared, not the code table after it.
        Assert.StartsWith("กินนอนอยู่เป็นอะไร", rows(0))
    End Sub
End Class
