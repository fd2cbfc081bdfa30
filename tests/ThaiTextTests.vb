Imports Xunit

''' <summary>
''' Lays out Thai text in stacked rows once the fixture printer is on the Thai font with selector 1.
''' A parsed line prints a row of marks above and a row of base characters. A row of marks below
''' follows only when there is a mark to hold, with each mark in its base's column.
''' </summary>
Public Class ThaiTextTests
    Inherits PrinterTest

    Public Sub New()
        Printed(Sub() ReceiptPrintUtil.SetPrintThaiFont(printer, 1))
    End Sub

    <Fact>
    Public Sub CombinesStackedMarksForEachCodePageSelector()
        ' Selector 1 and any other value above 3 write the page 21 codes, 2 and 3 the page 26
        ' codes, and 0 leaves Thai text unparsed.
        Dim rows As String() = Printed(Sub()
                                           For Each selector As Integer In {1, 2, 3, 7, 0}
                                               ReceiptPrintUtil.PrintLeft(printer, "ที่นี่", selector)
                                           Next
                                       End Sub)
        Dim page21 As String = Esc & "|N" & ChrW(&H89) & ChrW(&H89)
        Dim page26 As String = Esc & "|N" & ChrW(&H9B) & ChrW(&H9B)
        ' Text with marks only above gives no row below.
        Assert.Equal({page21, Esc & "|Nทน", page26, Esc & "|Nทน", page26, Esc & "|Nทน", page21, Esc & "|Nทน", Esc & "|Nที่นี่"}, rows)
    End Sub

    <Fact>
    Public Sub PairsAToneWithSaraAmOnlyOnPage21AndPutsLowerVowelsBelow()
        Dim rows As String() = Printed(Sub()
                                           ReceiptPrintUtil.PrintLeft(printer, "น้ำทุก", 1)
                                           ReceiptPrintUtil.PrintLeft(printer, "น้ำ", 2)
                                       End Sub)
        ' On page 21 the tone and SARA AM become one character above, with SARA AA in the base
        ' row. On page 26 the tone stays above and SARA AM stays in the base row.
        Assert.Equal({Esc & "|N" & ChrW(&H2013) & "   ", Esc & "|Nนาทก", Esc & "|N  ุ ", _
                      Esc & "|N้ ", Esc & "|Nนำ"}, rows)
    End Sub

    <Fact>
    Public Sub WritesALeadingMarkAsABaseCharacterForEachCodePageSelector()
        Dim rows As String() = Printed(Sub()
                                           For Each selector As Integer In {1, 2, 3, 7}
                                               ' A mark with no base before it stays in the base
                                               ' row as it is, and no marks row is printed.
                                               ReceiptPrintUtil.PrintLeft(printer, "่ก", selector)
                                           Next
                                       End Sub)
        Assert.Equal(Enumerable.Repeat(Esc & "|N่ก", 4), rows)
    End Sub

    <Fact>
    Public Sub CountsCombinedMarksAsTwoCharactersWhenSplitting()
        Const text As String = "สวัสดีครับทุกท่านที่มาร่วมงาน"
        ' Each of the first two pieces holds ten base characters with their marks kept on, and
        ' selectors 1 and 2 split alike.
        Assert.Equal({"สวัสดีครับทุกท่", "านที่มาร่วมงา", "น"}, ReceiptPrintUtil.TextArrayForMultilpleLine(10, 1, text))
        Assert.Equal({"สวัสดีครับทุกท่", "านที่มาร่วมงา", "น"}, ReceiptPrintUtil.TextArrayForMultilpleLine(10, 2, text))
    End Sub
End Class
