' Lays out text as receipt rows and prints them on an OPOS POS printer, and also opens an OPOS
' cash drawer. Text layout methods such as PrintLeftRight and PrintIn3Column run their strings
' through ParsingThaiText.ParsingThaiTextForOPOS into an OPOSThaiText of three rows, measure width
' by the length of TextLine2, and pad or cut all three rows at the same points so they stay
' aligned. They then prefix UnifiedPOS escape sequences for alignment and style and pass the
' result to PrintOPOSText. PrintOPOSText prints the rows one above another by shrinking
' RecLineSpacing and then restores it. The row width is RecLineChars, or half of it when
' isLargeFont selects double-wide characters. Print calls expect a printer that
' InitializeOPOSReceiptPrinter has opened, claimed and enabled, and ReleaseOPOSPrinter later
' disables, releases and closes it.
Imports System.Threading
Imports System.Globalization
Imports COPTRLib
Imports COCASHLib
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' All members are Shared and the class keeps no fields, so each call works only on the printer or
''' drawer object passed in or created inside it.
''' </summary>
Public Class ReceiptPrintUtil

#Region ".......Declare Constant........."
    ' Possible values for ReceiptType
    Public Const PTR_S_JOURNAL As Integer = &H1
    ''' <summary>
    ''' Station values are single bits (1, 2, 4) so they can be combined; every print, bitmap and
    ''' barcode call in this class targets PTR_S_RECEIPT only.
    ''' </summary>
    Public Const PTR_S_RECEIPT As Integer = &H2
    Public Const PTR_S_SLIP As Integer = &H4

    ' Possible values for TransactionControl
    Public Const PTR_TRANSCONTROL_TRANSACTION As Integer = 11
    Public Const PTR_TRANSCONTROL_NORMAL As Integer = 12

    ' Possible values for BitmapWidth
    Public Const PTR_BM_LEFT As Integer = -1
    ''' <summary>
    ''' InitializeOPOSReceiptPrinter passes PTR_BM_ASIS as the bitmap width, so the logo keeps its
    ''' own size, and PTR_BM_CENTER as the alignment argument.
    ''' </summary>
    Public Const PTR_BM_CENTER As Integer = -2
    Public Const PTR_BM_RIGHT As Integer = -3
    Public Const PTR_BM_ASIS As Integer = -11

    ' Possible values for BarCodeAlignment
    Public Const PTR_BC_LEFT As Long = -1
    ''' <summary>
    ''' Both PrintBarCode overloads pass PTR_BC_CENTER as the alignment; the text-position values
    ''' below go in their last argument.
    ''' </summary>
    Public Const PTR_BC_CENTER As Long = -2
    Public Const PTR_BC_RIGHT As Long = -3

    ' Possible values for BarCodeTextPosition
    Public Const PTR_BC_TEXT_NONE As Long = -11
    Public Const PTR_BC_TEXT_ABOVE As Long = -12
    Public Const PTR_BC_TEXT_BELOW As Long = -13

    ' Possible values for Symbology
    Public Const PTR_BCS_UPCA As Long = 101        ' Digits
    Public Const PTR_BCS_UPCE As Long = 102        ' Digits
    ''' <summary>
    ''' Each JAN name and its EAN name share one number (103 and 104), so either name selects the
    ''' same symbology.
    ''' </summary>
    Public Const PTR_BCS_JAN8 As Long = 103        ' = EAN 8
    Public Const PTR_BCS_EAN8 As Long = 103        ' = JAN 8 (added in Release 1.5)
    Public Const PTR_BCS_JAN13 As Long = 104       ' = EAN 13
    Public Const PTR_BCS_EAN13 As Long = 104       ' = JAN 13 (added in Release 1.5)
    Public Const PTR_BCS_TF As Long = 105   ' (Interleaved 2 of 5) Digits
    Public Const PTR_BCS_ITF As Long = 106  ' (Interleaved 2 of 5) Digits
    Public Const PTR_BCS_Codabar As Long = 107     ' Digits, -, $, :, /, ., +
    Public Const PTR_BCS_Code39 As Long = 108      ' Alphanumeric, space, -, ., $, /, +, %
    Public Const PTR_BCS_Code93 As Long = 109      ' Same as Code 39
    Public Const PTR_BCS_Code128 As Long = 110     ' 128 data values (Full ASCII set)
    Public Const PTR_BCS_UPCA_S As Long = 111      ' UPC-A with supplemental barcode
    Public Const PTR_BCS_UPCE_S As Long = 112      ' UPC-E with supplemental barcode
    Public Const PTR_BCS_UPCD1 As Long = 113       ' UPC-D1
    Public Const PTR_BCS_UPCD2 As Long = 114       ' UPC-D2
    Public Const PTR_BCS_UPCD3 As Long = 115       ' UPC-D3
    Public Const PTR_BCS_UPCD4 As Long = 116       ' UPC-D4
    Public Const PTR_BCS_UPCD5 As Long = 117       ' UPC-D5
    Public Const PTR_BCS_EAN8_S As Long = 118      ' EAN 8 with supplemental barcode
    Public Const PTR_BCS_EAN13_S As Long = 119     ' EAN 13 with supplemental barcode
    Public Const PTR_BCS_EAN128 As Long = 120      ' EAN 128
    Public Const PTR_BCS_OCRA As Long = 121        ' ocr "a"
    Public Const PTR_BCS_OCRB As Long = 122        ' ocr "b"
    ' Extended Result Codes
    Public Const OPOS_SUCCESS As Integer = 0
    ''' <summary>
    ''' Devices set ResultCode after each call, and the methods below compare it with OPOS_SUCCESS;
    ''' OPOS_E_EXTENDED means the detail is in ResultCodeExtended, which
    ''' InitializeOPOSReceiptPrinter reads for logo errors.
    ''' </summary>
    Public Const OPOS_E_CLOSED As Integer = 101
    Public Const OPOS_E_CLAIMED As Integer = 102
    Public Const OPOS_E_NOTCLAIMED As Integer = 103
    Public Const OPOS_E_NOSERVICE As Integer = 104
    Public Const OPOS_E_DISABLED As Integer = 105
    Public Const OPOS_E_ILLEGAL As Integer = 106
    Public Const OPOS_E_NOHARDWARE As Integer = 107
    Public Const OPOS_E_OFFLINE As Integer = 108
    Public Const OPOS_E_NOEXIST As Integer = 109
    Public Const OPOS_E_EXISTS As Integer = 110
    Public Const OPOS_E_FAILURE As Integer = 111
    Public Const OPOS_E_TIMEOUT As Integer = 112
    Public Const OPOS_E_BUSY As Integer = 113
    Public Const OPOS_E_EXTENDED As Integer = 114

    'PTR_EC_PRINTER_ID
    Public Const OPOS_EPTR_TOOBIG As Integer = 206
    ''' <summary>
    ''' Extended codes read from ResultCodeExtended when SetBitmap fails with OPOS_E_EXTENDED; each
    ''' one selects its own logo message in InitializeOPOSReceiptPrinter.
    ''' </summary>
    Public Const OPOS_EPTR_BADFORMAT As Integer = 207

#End Region

#Region "............Begin OPOS Receipt Printer Provessing.............."
    ''' <summary>
    ''' Any positive codePage switches the calling thread's culture to th-TH with user overrides
    ''' off, which also changes how this thread formats dates and numbers, including the log file
    ''' names. Every codePage other than 2, including zero and negatives, sets CharacterSet to 121
    ''' and sends a raw escape sequence with a one-byte argument to the receipt station. With
    ''' codePage 2 the printer's character setup is left unchanged.
    ''' </summary>
    Public Shared Sub SetPrintThaiFont(ByVal prnt As OPOSPOSPrinterClass, ByVal codePage As Integer)
        If codePage > 0 Then    ' Set the UI Thread to Thai locale
            Thread.CurrentThread.CurrentCulture = New CultureInfo("th-TH", False)
        End If
        Select Case codePage
            Case 2
                'void

            Case Else
                prnt.CharacterSet = 121
                prnt.PrintNormal(PTR_S_RECEIPT, ControlChars.Esc + "t" & Chr(255))
        End Select
    End Sub
    'OPOS Test Case
    Public Shared Function TestText(ByVal oposPrinter As OPOSPOSPrinterClass) As Integer
        ' Prints a sample text followed by character codes 80 to 255 so the code-page output
        ' can be checked by eye. A row is sent whenever the string length reaches 25, and
        ' whatever is left is sent at the end.
        Dim i As Integer
        ' The sample string is already longer than 25 characters, so the first pass of the loop,
        ' at code 80, prints the whole sample plus that one character. Codes 81 to 255 then fill
        ' exactly seven rows of 25 (81-105, 106-130, and so on up to 231-255), which leaves
        ' nothing for the final check.
        Dim prntText As String = "กินนอนอยู่เป็นอะไรไปแล้วทีนี้เราเป็นอะไรกันหว่า ทำไม"
        Dim textLines() As String
        textLines = TextArrayForMultilpleLine(5, 1, prntText)
        ' Chr maps codes above 127 through the current thread's ANSI code page, so what is sent
        ' for 128 to 255 depends on the culture that SetPrintThaiFont may have set.
        For i = 80 To 255
            prntText = prntText & Chr(i)
            If Len(prntText) >= 25 Then
                oposPrinter.PrintNormal(PTR_S_RECEIPT, prntText & vbLf)
                prntText = ""
            End If
        Next
        If prntText <> "" Then
            oposPrinter.PrintNormal(PTR_S_RECEIPT, prntText & vbLf)
        End If
    End Function
    '---------- Check underline, bold and larger font -----
    Private Shared Function UnderLineAndBoldAndLargeFontCommand(ByVal isUnderLine As Boolean, _
                                                    ByVal isBold As Boolean, _
                                                    ByVal isLargeFont As Boolean) As String
        ' Builds the style part of a row prefix from UnifiedPOS escapes, always in this order:
        ' ESC|uC underline, ESC|bC bold, ESC|2C double-wide. With all three False it returns an
        ' empty string. Callers pass isUnderLine only for TextLine2, so the underline is drawn
        ' under the base row and not under the rows above and below it.
        Dim cmd As String = ""
        If isUnderLine Then
            cmd = cmd & ControlChars.Esc & "|uC"
        End If

        If isBold = True Then
            cmd = cmd & ControlChars.Esc & "|bC"
        End If

        If isLargeFont Then
            ' Double-wide characters take two columns each, which is why the callers use half of
            ' RecLineChars as the row width when isLargeFont is set.
            cmd = cmd & ControlChars.Esc & "|2C"
        End If

        Return cmd
    End Function
    ''' <summary>
    ''' Shorthand for the full PrintInCenter with printColor 1 and no underline, bold or large font.
    ''' </summary>
    Public Shared Sub PrintInCenter(ByVal prnt As OPOSPOSPrinterClass, _
                                    ByVal prntText As String, _
                                    ByVal codePage As Integer)
        PrintInCenter(prnt, prntText, codePage, 1, False, False, False)
    End Sub
    ''' <summary>
    ''' Centres one row with ESC|cA. Text wider than the row is cut by OPOSTextInWithinLen so that
    ''' the base row ends in '..' at exactly the row width, so this method never wraps.
    ''' PrintAcrossPage is the wrapping form.
    ''' </summary>
    Public Shared Sub PrintInCenter(ByVal prnt As OPOSPOSPrinterClass, _
                                    ByVal prntText As String, _
                                    ByVal codePage As Integer, _
                                    ByVal printColor As Integer, _
                                    ByVal isUnderLine As Boolean, _
                                    ByVal isBold As Boolean, _
                                    ByVal isLargeFont As Boolean)
        Dim lenForPrint As Integer
        If isLargeFont Then
            ' Assigning the Double from / to an Integer rounds half to even, so an odd width of 33
            ' gives 16 columns and 35 gives 18.
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        Dim codePageText As OPOSConstant.OPOSThaiText
        ' Parse first, then cut: OPOSTextInWithinLen measures the parsed TextLine2 rather than the
        ' raw string, and cuts all three rows to the same width.
        codePageText = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(prntText, codePage), "..", lenForPrint)
        ' The prefix goes on TextLine1 only when it holds visible text. ESC is not a space, so a
        ' prefixed blank TextLine1 would pass PrintOPOSText's Trim check and get the two-thirds
        ' spacing meant for a row with text, instead of the short gap. The same rule applies to
        ' TextLine3.
        If Trim(codePageText.TextLine1) <> "" Then
            codePageText.TextLine1 = ControlChars.Esc & "|cA" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & codePageText.TextLine1
        End If
        ' TextLine2 is always prefixed, even when empty, because PrintOPOSText always prints it,
        ' and the alignment and style escapes must reach that line.
        codePageText.TextLine2 = ControlChars.Esc & "|cA" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & codePageText.TextLine2
        If Trim(codePageText.TextLine3) <> "" Then
            codePageText.TextLine3 = ControlChars.Esc & "|cA" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & codePageText.TextLine3
        End If
        ' PrintOPOSText prints the three rows top to bottom with reduced line spacing, so the rows
        ' above and below sit close to the base row.
        PrintOPOSText(prnt, codePageText)
    End Sub
    ''' <summary>
    ''' Shorthand for the full PrintLeft with printColor 1 and no styles.
    ''' </summary>
    Public Shared Sub PrintLeft(ByVal prnt As OPOSPOSPrinterClass, _
                                    ByVal prntText As String, _
                                    ByVal codePage As Integer)
        PrintLeft(prnt, prntText, codePage, 1, False, False, False)
    End Sub
    ''' <summary>
    ''' Same steps as PrintInCenter, but the prefix starts with ESC|N, which restores normal
    ''' printing and therefore left alignment, before the style escapes. Long text is cut with '..',
    ''' not wrapped.
    ''' </summary>
    Public Shared Sub PrintLeft(ByVal prnt As OPOSPOSPrinterClass, _
                                    ByVal prntText As String, _
                                    ByVal codePage As Integer, _
                                    ByVal printColor As Integer, _
                                    ByVal isUnderLine As Boolean, _
                                    ByVal isBold As Boolean, _
                                    ByVal isLargeFont As Boolean)
        Dim lenForPrint As Integer
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        Dim codePageText As OPOSConstant.OPOSThaiText
        codePageText = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(prntText, codePage), "..", lenForPrint)

        If Trim(codePageText.TextLine1) <> "" Then
            codePageText.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & codePageText.TextLine1
        End If
        codePageText.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & codePageText.TextLine2
        If Trim(codePageText.TextLine3) <> "" Then
            codePageText.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & codePageText.TextLine3
        End If
        PrintOPOSText(prnt, codePageText)
    End Sub
    ''' <summary>
    ''' Shorthand for the full PrintRight with printColor 1 and no styles.
    ''' </summary>
    Public Shared Sub PrintRight(ByVal prnt As OPOSPOSPrinterClass, _
                                    ByVal prntText As String, _
                                    ByVal codePage As Integer)
        PrintRight(prnt, prntText, codePage, 1, False, False, False)
    End Sub
    ''' <summary>
    ''' Same steps as PrintInCenter, but each row is prefixed with ESC|rA, so the printer
    ''' right-aligns it; a cut row still fills the whole width.
    ''' </summary>
    Public Shared Sub PrintRight(ByVal prnt As OPOSPOSPrinterClass, _
                                    ByVal prntText As String, _
                                    ByVal codePage As Integer, _
                                    ByVal printColor As Integer, _
                                    ByVal isUnderLine As Boolean, _
                                    ByVal isBold As Boolean, _
                                    ByVal isLargeFont As Boolean)
        Dim lenForPrint As Integer
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        Dim codePageText As OPOSConstant.OPOSThaiText
        codePageText = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(prntText, codePage), "..", lenForPrint)
        If Trim(codePageText.TextLine1) <> "" Then
            codePageText.TextLine1 = ControlChars.Esc & "|rA" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & codePageText.TextLine1
        End If
        codePageText.TextLine2 = ControlChars.Esc & "|rA" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & codePageText.TextLine2
        If Trim(codePageText.TextLine3) <> "" Then
            codePageText.TextLine3 = ControlChars.Esc & "|rA" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & codePageText.TextLine3
        End If

        PrintOPOSText(prnt, codePageText)
    End Sub
    ''' <summary>
    ''' Shorthand for the full PrintLeftRight with printColor 1 and no styles.
    ''' </summary>
    Public Shared Sub PrintLeftRight(ByVal prnt As OPOSPOSPrinterClass, _
                                  ByVal codePage As Integer, _
                                  ByVal strLeft As String, _
                                  ByVal strRight As String)
        PrintLeftRight(prnt, codePage, strLeft, strRight, 1, False, False, False)

    End Sub
    ''' <summary>
    ''' Puts strLeft at the start of one row and strRight flush against its end, with spaces between
    ''' them. When the two do not fit with at least one space, the right text is kept whole and the
    ''' left text is usually shortened with '..' so that the pair fills the row exactly.
    ''' </summary>
    Public Shared Sub PrintLeftRight(ByVal prnt As OPOSPOSPrinterClass, _
                                    ByVal codePage As Integer, _
                                    ByVal strLeft As String, _
                                    ByVal strRight As String, _
                                    ByVal printColor As Integer, _
                                    ByVal isUnderLine As Boolean, _
                                    ByVal isBold As Boolean, _
                                    ByVal isLargeFont As Boolean)
        Dim i, nSpace, lenForPrint As Integer
        Dim printData, leftPrintData, rightPrintData As OPOSConstant.OPOSThaiText
        Dim middleSpace As String = ""
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2     ' initial length of print space
        Else
            lenForPrint = prnt.RecLineChars
        End If
        leftPrintData = ParsingThaiText.ParsingThaiTextForOPOS(strLeft, codePage)
        rightPrintData = ParsingThaiText.ParsingThaiTextForOPOS(strRight, codePage)

        ' If total text is less than print space then print in same line
        nSpace = lenForPrint - Len(leftPrintData.TextLine2) - Len(rightPrintData.TextLine2)
        ' Example at 42 columns: left 10 and right 8 characters give 24 spaces, so the right text
        ' ends in the last column.
        If nSpace > 0 Then
            For i = 0 To nSpace - 1
                middleSpace = middleSpace & " "
            Next
            printData.TextLine1 = leftPrintData.TextLine1 & middleSpace & rightPrintData.TextLine1
            printData.TextLine2 = leftPrintData.TextLine2 & middleSpace & rightPrintData.TextLine2
            printData.TextLine3 = leftPrintData.TextLine3 & middleSpace & rightPrintData.TextLine3
        Else    ' if total text is larger than text space
            ' No room for a space: the left text may use only what the right text leaves. Example
            ' at 42 columns with left 40 and right 8: nSpace is 34, the left is cut to 32
            ' characters plus '..', and the row is exactly 42 long. A left that would fill the gap
            ' with no space at all also lands here and is shortened the same way.
            nSpace = lenForPrint - Len(rightPrintData.TextLine2)
            If (Len(leftPrintData.TextLine2) >= nSpace) Then
                ' A left of three characters or fewer is never shortened; it is joined to the
                ' right text as it is, even if the row then runs past the width.
                If (Len(leftPrintData.TextLine2) > 3) Then
                    If nSpace < 2 Then nSpace = 2   ' a right text of nearly the full width leaves only ".."
                    ' TextLine1 and TextLine3 are cut at the same point and padded with two
                    ' spaces, so they stay as long as the shortened base row that ends in '..'.
                    leftPrintData.TextLine1 = Mid(leftPrintData.TextLine1, 1, nSpace - 2) & "  "
                    leftPrintData.TextLine2 = Mid(leftPrintData.TextLine2, 1, nSpace - 2) & ".."
                    leftPrintData.TextLine3 = Mid(leftPrintData.TextLine3, 1, nSpace - 2) & "  "
                Else
                    printData.TextLine1 = leftPrintData.TextLine1 & middleSpace & rightPrintData.TextLine1
                    printData.TextLine2 = leftPrintData.TextLine2 & middleSpace & rightPrintData.TextLine2
                    printData.TextLine3 = leftPrintData.TextLine3 & middleSpace & rightPrintData.TextLine3
                End If
            Else
                leftPrintData.TextLine1 = leftPrintData.TextLine1 + " "
                leftPrintData.TextLine2 = leftPrintData.TextLine2 + " "
                leftPrintData.TextLine3 = leftPrintData.TextLine3 + " "
            End If
            ' In this branch left and right are joined with no space between them; the '..' marker
            ' is what separates them on the printed row.
            printData.TextLine1 = leftPrintData.TextLine1 + rightPrintData.TextLine1
            printData.TextLine2 = leftPrintData.TextLine2 + rightPrintData.TextLine2
            printData.TextLine3 = leftPrintData.TextLine3 + rightPrintData.TextLine3
        End If

        If Trim(printData.TextLine1) <> "" Then
            printData.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & printData.TextLine1
        End If
        printData.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & printData.TextLine2
        If Trim(printData.TextLine3) <> "" Then
            printData.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & printData.TextLine3
        End If

        PrintOPOSText(prnt, printData)

    End Sub
    ''' <summary>
    ''' Shorthand for the full PrintLeftRightMiddle with printColor 1 and no styles.
    ''' </summary>
    Public Shared Sub PrintLeftRightMiddle(ByVal prnt As OPOSPOSPrinterClass, _
                                           ByVal codePage As Integer, _
                                           ByVal strLeft As String, _
                                           ByVal strRight As String)

        PrintLeftRightMiddle(prnt, codePage, strLeft, strRight, 1, False, False, False)
    End Sub
    ''' <summary>
    ''' strLeft is padded to half of RecLineChars and strRight follows it, so the right text
    ''' starts at the middle of the row. The result is then wrapped at the row width.
    ''' </summary>
    Public Shared Sub PrintLeftRightMiddle(ByVal prnt As OPOSPOSPrinterClass, _
                                            ByVal codePage As Integer, _
                                            ByVal strLeft As String, _
                                            ByVal strRight As String, _
                                            ByVal printColor As Integer, _
                                            ByVal isUnderLine As Boolean, _
                                            ByVal isBold As Boolean, _
                                            ByVal isLargeFont As Boolean)
        Dim i, nSpace, lenForPrint, noLinePrint As Integer
        Dim printData, leftPrintData, rightPrintData As OPOSConstant.OPOSThaiText
        Dim middleSpace As String = ""
        ' The middle is half of RecLineChars whether or not isLargeFont is set.
        lenForPrint = prnt.RecLineChars / 2     ' initial length of print space

        ' Both texts are parsed separately; from here on, each OPOSThaiText is handled as three
        ' parallel rows that get identical padding and cuts so that their columns stay aligned.
        leftPrintData = ParsingThaiText.ParsingThaiTextForOPOS(strLeft, codePage)
        rightPrintData = ParsingThaiText.ParsingThaiTextForOPOS(strRight, codePage)

        ' Pads the left text up to the middle column. A left text at or beyond half the width
        ' still gets one space, so the two texts never touch. Example at 42 columns: a left of 8
        ' gets 13 spaces, so the right text starts in column 22.
        nSpace = lenForPrint - Len(leftPrintData.TextLine2)
        If nSpace <= 0 Then
            nSpace = 1
        End If
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next

        ' Assign to right side
        leftPrintData.TextLine1 = leftPrintData.TextLine1 & middleSpace & rightPrintData.TextLine1
        leftPrintData.TextLine2 = leftPrintData.TextLine2 & middleSpace & rightPrintData.TextLine2
        leftPrintData.TextLine3 = leftPrintData.TextLine3 & middleSpace & rightPrintData.TextLine3

        ' Rows are cut at the row width: RecLineChars, or its half in large font.
        If Not isLargeFont Then lenForPrint = prnt.RecLineChars
        ' The row count is the base row length divided by the row width, rounded up. For
        ' example, 45 characters at 42 per row give 2 rows.
        noLinePrint = Len(leftPrintData.TextLine2) \ lenForPrint
        ' In large font the left part is padded to 21 of 42 columns and the rows are also 21 wide,
        ' so the right text starts on the second printed row.
        If (Len(leftPrintData.TextLine2) Mod lenForPrint) > 0 Then
            noLinePrint = noLinePrint + 1
        End If

        ' Each pass takes the same slice of all three rows and prefixes it separately, so the
        ' reset and style escapes are repeated on every printed row.
        For i = 0 To noLinePrint - 1
            printData.TextLine1 = Mid(leftPrintData.TextLine1, (lenForPrint * i) + 1, lenForPrint)
            printData.TextLine2 = Mid(leftPrintData.TextLine2, (lenForPrint * i) + 1, lenForPrint)
            printData.TextLine3 = Mid(leftPrintData.TextLine3, (lenForPrint * i) + 1, lenForPrint)
            If Trim(printData.TextLine1) <> "" Then
                printData.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & printData.TextLine1
            End If
            printData.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & printData.TextLine2
            If Trim(printData.TextLine3) <> "" Then
                printData.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & printData.TextLine3
            End If
            PrintOPOSText(prnt, printData)
        Next

    End Sub
    ' Print 3 column in 10 width table.
    Public Shared Sub PrintIn3Column(ByVal prnt As OPOSPOSPrinterClass, _
                                           ByVal codePage As Integer, _
                                           ByVal strLeft As String, _
                                           ByVal strCenter As String, _
                                           ByVal strRight As String)
        ' This overload calls the current PrintIn3Column layout, not PrintIn3ColumnOld.
        PrintIn3Column(prnt, codePage, strLeft, strCenter, strRight, 1, False, False, False)
    End Sub
    ''' <summary>
    ''' The left column takes RecLineChars minus 12, halved in large font. The centre text
    ''' follows it without being cut, and the right text is pushed to the
    ''' end of the row. Example at 42 columns: left 30, then the centre text, then the right
    ''' text flush right.
    ''' </summary>
    Public Shared Sub PrintIn3ColumnOld(ByVal prnt As OPOSPOSPrinterClass, _
                                           ByVal codePage As Integer, _
                                           ByVal strLeft As String, _
                                           ByVal strCenter As String, _
                                           ByVal strRight As String, _
                                           ByVal printColor As Integer, _
                                           ByVal isUnderLine As Boolean, _
                                           ByVal isBold As Boolean, _
                                           ByVal isLargeFont As Boolean)

        Dim i, nSpace, lenForPrint As Integer
        Dim printData, leftPrintData, prntData As OPOSConstant.OPOSThaiText
        Dim middleSpace As String
        Dim totalSpace As Single
        If isLargeFont Then
            totalSpace = (prnt.RecLineChars - 12) / 2
        Else
            totalSpace = prnt.RecLineChars - 12
        End If
        ' The left column is cut to totalSpace with a space as the marker, so a long left text
        ' always keeps one blank column before the centre text. Example at 42 columns: a
        ' 35-character left text becomes 29 characters and a space.
        leftPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strLeft, codePage), " ", totalSpace)

        prntData = ParsingThaiText.ParsingThaiTextForOPOS(strCenter, codePage)
        ' print center
        nSpace = totalSpace - Len(leftPrintData.TextLine2)
        ' Padding fills the left column to totalSpace, so the centre text always starts at the
        ' same column: column 31 at 42 columns.
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        leftPrintData.TextLine1 = leftPrintData.TextLine1 & middleSpace & prntData.TextLine1
        leftPrintData.TextLine2 = leftPrintData.TextLine2 & middleSpace & prntData.TextLine2
        leftPrintData.TextLine3 = leftPrintData.TextLine3 & middleSpace & prntData.TextLine3
        'Print Right side.
        prntData = ParsingThaiText.ParsingThaiTextForOPOS(strRight, codePage)
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        ' The right text is pushed to the row end by whatever gap the left and centre parts leave.
        ' When they already fill the row, nSpace is zero or negative, the For loop runs no times,
        ' and the right text follows with no space.
        nSpace = lenForPrint - Len(leftPrintData.TextLine2) - Len(prntData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        printData.TextLine1 = leftPrintData.TextLine1 & middleSpace & prntData.TextLine1
        printData.TextLine2 = leftPrintData.TextLine2 & middleSpace & prntData.TextLine2
        printData.TextLine3 = leftPrintData.TextLine3 & middleSpace & prntData.TextLine3
        ' cmd print output form
        If Trim(printData.TextLine1) <> "" Then
            printData.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & printData.TextLine1
        End If
        printData.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & printData.TextLine2
        If Trim(printData.TextLine3) <> "" Then
            printData.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & printData.TextLine3
        End If

        PrintOPOSText(prnt, printData)

    End Sub
    ''' <summary>
    ''' Columns from the right: an amount column of 11 with the amount right-aligned, a centre
    ''' column of 5, or 6 when strCenter is longer than 5
    ''' characters, and a left column that takes the rest. Example at 42 columns: left 26,
    ''' centre 5, amount 11.
    ''' </summary>
    Public Shared Sub PrintIn3Column(ByVal prnt As OPOSPOSPrinterClass, _
                                           ByVal codePage As Integer, _
                                           ByVal strLeft As String, _
                                           ByVal strCenter As String, _
                                           ByVal strRight As String, _
                                           ByVal printColor As Integer, _
                                           ByVal isUnderLine As Boolean, _
                                           ByVal isBold As Boolean, _
                                           ByVal isLargeFont As Boolean)

        Dim i, nSpace, lenForPrint As Integer
        Dim leftPrintData, rightPrintData, centerPrintData As OPOSConstant.OPOSThaiText
        Dim middleSpace As String
        ' The amount column is 11 wide and the centre column 5. Both widths are fixed in
        ' characters and do not shrink in large font, so in large font at 42 columns the left
        ' column gets only 21 - 16 = 5.
        Dim amountFigRegister As Integer = 11
        Dim totalSpace As Integer = 5
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        ' The left column takes what the two fixed columns leave; when the row is narrower than
        ' 16, the width is clamped to 0.
        lenForPrint = lenForPrint - (totalSpace + amountFigRegister)
        If lenForPrint < 0 Then     ' Should not be happened
            lenForPrint = 0
        End If

        ' Print Amount first
        rightPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strRight, codePage), " ", amountFigRegister - 1)
        ' The amount is first cut to 10 characters with a space as the marker, then padded on the
        ' left to 11, so it is right-aligned with at least one space before it. Example: an
        ' 8-character amount gets 3 leading spaces.
        nSpace = amountFigRegister - Len(rightPrintData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        rightPrintData.TextLine1 = middleSpace & rightPrintData.TextLine1
        rightPrintData.TextLine2 = middleSpace & rightPrintData.TextLine2
        rightPrintData.TextLine3 = middleSpace & rightPrintData.TextLine3

        ' This width test uses the raw strCenter, not its parsed TextLine2. A centre longer than 5
        ' widens its column to 6, and the row becomes one character longer. Example at 42 columns:
        ' 26 + 6 + 11 = 43.
        If Len(strCenter) > totalSpace Then
            totalSpace = totalSpace + 1
        End If

        centerPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strCenter, codePage), " ", totalSpace)
        ' The padding goes before the centre text, so the centre sits right-aligned against the
        ' amount column.
        nSpace = totalSpace - Len(centerPrintData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        rightPrintData.TextLine1 = middleSpace & centerPrintData.TextLine1 & rightPrintData.TextLine1
        rightPrintData.TextLine2 = middleSpace & centerPrintData.TextLine2 & rightPrintData.TextLine2
        rightPrintData.TextLine3 = middleSpace & centerPrintData.TextLine3 & rightPrintData.TextLine3

        ' centerPrintData is reused here for the left column. It is cut to lenForPrint with a
        ' space marker and padded after the text, so the centre column always starts at the same
        ' position.
        centerPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strLeft, codePage), " ", lenForPrint)
        nSpace = lenForPrint - Len(centerPrintData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        leftPrintData.TextLine1 = centerPrintData.TextLine1 & middleSpace & rightPrintData.TextLine1
        leftPrintData.TextLine2 = centerPrintData.TextLine2 & middleSpace & rightPrintData.TextLine2
        leftPrintData.TextLine3 = centerPrintData.TextLine3 & middleSpace & rightPrintData.TextLine3

        If Trim(leftPrintData.TextLine1) <> "" Then
            leftPrintData.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & leftPrintData.TextLine1
        End If
        leftPrintData.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & leftPrintData.TextLine2
        If Trim(leftPrintData.TextLine3) <> "" Then
            leftPrintData.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & leftPrintData.TextLine3
        End If

        PrintOPOSText(prnt, leftPrintData)
    End Sub
    ''' <summary>
    ''' Shorthand for the full PrintIn3ColumnAmountFirst with printColor 1 and no styles.
    ''' </summary>
    Public Shared Sub PrintIn3ColumnAmountFirst(ByVal prnt As OPOSPOSPrinterClass, _
                                   ByVal codePage As Integer, _
                                   ByVal strLeft As String, _
                                   ByVal strCenter As String, _
                                   ByVal strRight As String)
        PrintIn3ColumnAmountFirst(prnt, codePage, strLeft, strCenter, strRight, 1, False, False, False)
    End Sub
    ''' <summary>
    ''' Uses the same fixed widths as PrintIn3Column, in a different order. The narrow column of 5
    ''' comes first and holds strLeft. The wide column of RecLineChars - 16 is in the middle and
    ''' holds strCenter, and the 11-character amount is last. Example at 42 columns: 5 + 26 + 11.
    ''' The first two columns are left-aligned, with padding after the text.
    ''' </summary>
    Public Shared Sub PrintIn3ColumnAmountFirst(ByVal prnt As OPOSPOSPrinterClass, _
                                           ByVal codePage As Integer, _
                                           ByVal strLeft As String, _
                                           ByVal strCenter As String, _
                                           ByVal strRight As String, _
                                           ByVal printColor As Integer, _
                                           ByVal isUnderLine As Boolean, _
                                           ByVal isBold As Boolean, _
                                           ByVal isLargeFont As Boolean)

        Dim i, nSpace, lenForPrint As Integer
        Dim leftPrintData, rightPrintData, centerPrintData As OPOSConstant.OPOSThaiText
        Dim middleSpace As String
        Dim amountFigRegister As Integer = 11
        Dim totalSpace As Integer = 5
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        lenForPrint = lenForPrint - (totalSpace + amountFigRegister)
        If lenForPrint < 0 Then     ' Should not be happened
            lenForPrint = 0
        End If

        ' Print Amount first
        rightPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strRight, codePage), " ", amountFigRegister - 1)
        nSpace = amountFigRegister - Len(rightPrintData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        rightPrintData.TextLine1 = middleSpace & rightPrintData.TextLine1
        rightPrintData.TextLine2 = middleSpace & rightPrintData.TextLine2
        rightPrintData.TextLine3 = middleSpace & rightPrintData.TextLine3

        ' The middle text is cut to the wide width and padded after it, so it is left-aligned and
        ' the amount stays at the end of the row.
        centerPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strCenter, codePage), " ", lenForPrint)
        nSpace = lenForPrint - Len(centerPrintData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        rightPrintData.TextLine1 = centerPrintData.TextLine1 & middleSpace & rightPrintData.TextLine1
        rightPrintData.TextLine2 = centerPrintData.TextLine2 & middleSpace & rightPrintData.TextLine2
        rightPrintData.TextLine3 = centerPrintData.TextLine3 & middleSpace & rightPrintData.TextLine3

        ' As in PrintIn3Column, the raw length of strLeft decides whether its column grows from 5
        ' to 6.
        If Len(strLeft) > totalSpace Then
            totalSpace = totalSpace + 1
        End If
        centerPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strLeft, codePage), " ", totalSpace)
        nSpace = totalSpace - Len(centerPrintData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        ' strLeft, padded to its column, is placed in front of the middle and amount parts built
        ' above.
        leftPrintData.TextLine1 = centerPrintData.TextLine1 & middleSpace & rightPrintData.TextLine1
        leftPrintData.TextLine2 = centerPrintData.TextLine2 & middleSpace & rightPrintData.TextLine2
        leftPrintData.TextLine3 = centerPrintData.TextLine3 & middleSpace & rightPrintData.TextLine3

        If Trim(leftPrintData.TextLine1) <> "" Then
            leftPrintData.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & leftPrintData.TextLine1
        End If
        leftPrintData.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & leftPrintData.TextLine2
        If Trim(leftPrintData.TextLine3) <> "" Then
            leftPrintData.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & leftPrintData.TextLine3
        End If

        PrintOPOSText(prnt, leftPrintData)
    End Sub

    ''' <summary>
    ''' Shorthand for the full PrintIn4Column with printColor 1 and no styles.
    ''' </summary>
    Public Shared Sub PrintIn4Column(ByVal prnt As OPOSPOSPrinterClass, _
                                                       ByVal codePage As Integer, _
                                                       ByVal strName As String, _
                                                       ByVal strValue1 As String, _
                                                       ByVal strValue2 As String, _
                                                       ByVal strValue3 As String)
        PrintIn4Column(prnt, codePage, strName, strValue1, strValue2, strValue3, 1, False, False, False)
    End Sub
    ''' <summary>
    ''' Four columns at fixed fractions of RecLineChars: the name up to one half, the first value up
    ''' to 6.5/10, the second value up to 8/10, and the last value flush right. Example at 42
    ''' columns: 21, 6 and 6 characters, then 9 for the last value. Columns 1 to 3 are cut with a
    ''' space marker and padded after the text; the last column is neither cut nor wrapped.
    ''' </summary>
    Public Shared Sub PrintIn4Column(ByVal prnt As OPOSPOSPrinterClass, _
                                                ByVal codePage As Integer, _
                                                ByVal strName As String, _
                                                ByVal strValue1 As String, _
                                                ByVal strValue2 As String, _
                                                ByVal strValue3 As String, _
                                                ByVal printColor As Integer, _
                                                ByVal isUnderLine As Boolean, _
                                                ByVal isBold As Boolean, _
                                                ByVal isLargeFont As Boolean)
        Dim i, nSpace, lenForPrint As Integer
        Dim printData, leftPrintData, prntData As OPOSConstant.OPOSThaiText
        Dim middleSpace As String
        Dim sLenForPrint, eLenForPrint As Single
        sLenForPrint = 0
        ' \ divides as whole numbers, so 42 \ 2 = 21. The first three columns are based on the
        ' full RecLineChars even in large font.
        eLenForPrint = prnt.RecLineChars \ 2
        ' Column 1
        leftPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strName, codePage), " ", eLenForPrint - sLenForPrint)
        nSpace = eLenForPrint - Len(leftPrintData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        leftPrintData.TextLine1 = leftPrintData.TextLine1 & middleSpace
        leftPrintData.TextLine2 = leftPrintData.TextLine2 & middleSpace
        leftPrintData.TextLine3 = leftPrintData.TextLine3 & middleSpace

        ' Column2
        sLenForPrint = prnt.RecLineChars \ 2
        ' With a Double operand, \ first rounds the value to a whole number and then divides: 6.5
        ' * 42 = 273, and 273 \ 10 = 27, so column 2 runs from 21 to 27.
        eLenForPrint = (6.5 * prnt.RecLineChars) \ 10
        prntData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strValue1, codePage), " ", eLenForPrint - sLenForPrint)
        nSpace = eLenForPrint - sLenForPrint - Len(prntData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        leftPrintData.TextLine1 = leftPrintData.TextLine1 & prntData.TextLine1 & middleSpace
        leftPrintData.TextLine2 = leftPrintData.TextLine2 & prntData.TextLine2 & middleSpace
        leftPrintData.TextLine3 = leftPrintData.TextLine3 & prntData.TextLine3 & middleSpace
        ' Column3
        sLenForPrint = (6.5 * prnt.RecLineChars) \ 10
        ' 42 * 8 \ 10 = 33, so column 3 runs from 27 to 33.
        eLenForPrint = (prnt.RecLineChars * 8) \ 10
        prntData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strValue2, codePage), " ", eLenForPrint - sLenForPrint)
        nSpace = eLenForPrint - sLenForPrint - Len(prntData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        leftPrintData.TextLine1 = leftPrintData.TextLine1 & prntData.TextLine1 & middleSpace
        leftPrintData.TextLine2 = leftPrintData.TextLine2 & prntData.TextLine2 & middleSpace
        leftPrintData.TextLine3 = leftPrintData.TextLine3 & prntData.TextLine3 & middleSpace

        ' Column 4
        prntData = ParsingThaiText.ParsingThaiTextForOPOS(strValue3, codePage)
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        ' In large font the row is only half of RecLineChars wide, while the first three columns
        ' already use 33 of 42. nSpace is then negative, no spaces are added, and the last value
        ' follows column 3 directly.
        nSpace = lenForPrint - Len(leftPrintData.TextLine2) - Len(prntData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        printData.TextLine1 = leftPrintData.TextLine1 & middleSpace & prntData.TextLine1
        printData.TextLine2 = leftPrintData.TextLine2 & middleSpace & prntData.TextLine2
        printData.TextLine3 = leftPrintData.TextLine3 & middleSpace & prntData.TextLine3
        ' cmd print output form

        If Trim(printData.TextLine1) <> "" Then
            printData.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & printData.TextLine1
        End If
        printData.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & printData.TextLine2
        If Trim(printData.TextLine3) <> "" Then
            printData.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & printData.TextLine3
        End If

        PrintOPOSText(prnt, printData)
    End Sub
    ''' <summary>
    ''' Shorthand for the full PrintIn4ColumnAmountFirst with printColor 1, no styles and the name
    ''' cut to its column.
    ''' </summary>
    Public Shared Sub PrintIn4ColumnAmountFirst(ByVal prnt As OPOSPOSPrinterClass, _
                               ByVal codePage As Integer, _
                               ByVal strName As String, _
                               ByVal strValue1 As String, _
                               ByVal strValue2 As String, _
                               ByVal strValue3 As String)
        PrintIn4ColumnAmountFirst(prnt, codePage, strName, strValue1, strValue2, strValue3, 1, False, False, False)

    End Sub
    ''' <summary>
    ''' Calls the full overload with isForFullName False, so the name is cut to its column instead
    ''' of wrapped.
    ''' </summary>
    Public Shared Sub PrintIn4ColumnAmountFirst(ByVal prnt As OPOSPOSPrinterClass, _
                                                ByVal codePage As Integer, _
                                                ByVal strName As String, _
                                                ByVal strValue1 As String, _
                                                ByVal strValue2 As String, _
                                                ByVal strValue3 As String, _
                                                ByVal printColor As Integer, _
                                                ByVal isUnderLine As Boolean, _
                                                ByVal isBold As Boolean, _
                                                ByVal isLargeFont As Boolean)
        PrintIn4ColumnAmountFirst(prnt, codePage, strName, strValue1, strValue2, strValue3, _
                                 printColor, isUnderLine, isBold, isLargeFont, False)
    End Sub
    ''' <summary>
    ''' Four columns: strValue1 in the first 1.5/10 of RecLineChars, strName up to 6.5/10, strValue2
    ''' up to 8/10, and strValue3 flush right at the end of the row it lands on. With isForFullName,
    ''' the name is wrapped instead of cut, and later name rows are indented under the name column.
    ''' The built text may then span several printed rows, all sliced at the same offsets.
    ''' </summary>
    Public Shared Sub PrintIn4ColumnAmountFirst(ByVal prnt As OPOSPOSPrinterClass, _
                                                                        ByVal codePage As Integer, _
                                                                        ByVal strName As String, _
                                                                        ByVal strValue1 As String, _
                                                                        ByVal strValue2 As String, _
                                                                        ByVal strValue3 As String, _
                                                                        ByVal printColor As Integer, _
                                                                        ByVal isUnderLine As Boolean, _
                                                                        ByVal isBold As Boolean, _
                                                                        ByVal isLargeFont As Boolean, _
                                                                        ByVal isForFullName As Boolean)
        Dim i, nSpace, lenForPrint, noLinePrint As Integer
        Dim printData, leftPrintData, centerPrintData, prntData, tmpPrntData As OPOSConstant.OPOSThaiText
        Dim middleSpace As String
        Dim sLenForPrint, eLenForPrint As Single
        Dim irResult, irRLength, irTmpLength, irPrntLine, irPtr1 As Integer
        ' chanel spacing and print scale
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        ' Column 1 Print Quantity
        sLenForPrint = 0
        ' Example at 42 columns: 1.5 * 42 = 63 and 63 \ 10 = 6, so the first column is 6 wide; the
        ' name column then runs to 27 and the third column to 33.
        eLenForPrint = (1.5 * prnt.RecLineChars) \ 10
        leftPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strValue1, codePage), " ", eLenForPrint - sLenForPrint)
        nSpace = eLenForPrint - Len(leftPrintData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        leftPrintData.TextLine1 = leftPrintData.TextLine1 & middleSpace
        leftPrintData.TextLine2 = leftPrintData.TextLine2 & middleSpace
        leftPrintData.TextLine3 = leftPrintData.TextLine3 & middleSpace
        ' Column 2 Print Name
        If Not (isForFullName) Then
            sLenForPrint = (1.5 * prnt.RecLineChars) \ 10     ' this column size is 1.5/10 of great space
            eLenForPrint = (6.5 * prnt.RecLineChars) \ 10      ' this column size is 6.5/10 of great space
            centerPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strName, codePage), " ", eLenForPrint - sLenForPrint)
            nSpace = eLenForPrint - sLenForPrint - Len(centerPrintData.TextLine2)
            middleSpace = ""
            For i = 0 To nSpace - 1
                middleSpace = middleSpace & " "
            Next
            centerPrintData.TextLine1 = leftPrintData.TextLine1 & centerPrintData.TextLine1 & middleSpace
            centerPrintData.TextLine2 = leftPrintData.TextLine2 & centerPrintData.TextLine2 & middleSpace
            centerPrintData.TextLine3 = leftPrintData.TextLine3 & centerPrintData.TextLine3 & middleSpace

        Else
            ' Full-name branch: the name is wrapped in chunks of lenForPrint - sLenMax characters.
            ' The first chunk follows the first column on row one, and each later chunk is
            ' prefixed with sLenMax spaces so every name row lines up under the name column.
            ' Example at 42 columns with a 50-character name: chunks of 36 and 14, giving 36
            ' characters, 6 spaces, then 14 characters.
            Dim sLenMax As Integer
            sLenMax = (1.5 * prnt.RecLineChars) \ 10     ' maximim of space for prntData
            sLenForPrint = (1.5 * prnt.RecLineChars) \ 10     ' this column size is 1.5/10 of great space
            eLenForPrint = (6.5 * prnt.RecLineChars) \ 10      ' this column size is 6.5/10 of great space
            ' Cal lenght of prntdata
            centerPrintData = ParsingThaiText.ParsingThaiTextForOPOS(strName, codePage)  ' sLen data
            middleSpace = ""
            For i = 0 To sLenMax - 1
                middleSpace = middleSpace & " "
            Next
            tmpPrntData.TextLine1 = ""
            tmpPrntData.TextLine2 = ""
            tmpPrntData.TextLine3 = ""
            irRLength = Len(middleSpace) 'charnel spacing
            irResult = Len(centerPrintData.TextLine2)
            irTmpLength = 1
            irPtr1 = 1
            ' irResult counts the characters still to place and may drop below zero on the last
            ' chunk, which ends the loop. Mid returns only what is left, so the last chunk may be
            ' short; an empty base row never enters the loop.
            While irResult > 0          ' Loop until irresult = 0 
                irPrntLine = lenForPrint - irRLength
                If irPtr1 > 1 Then      'Insert charnel space on secon print line and next.
                    tmpPrntData.TextLine1 = tmpPrntData.TextLine1 & middleSpace
                    tmpPrntData.TextLine2 = tmpPrntData.TextLine2 & middleSpace
                    tmpPrntData.TextLine3 = tmpPrntData.TextLine3 & middleSpace
                End If
                tmpPrntData.TextLine1 = tmpPrntData.TextLine1 & Mid(centerPrintData.TextLine1, irTmpLength, irPrntLine)
                tmpPrntData.TextLine2 = tmpPrntData.TextLine2 & Mid(centerPrintData.TextLine2, irTmpLength, irPrntLine)
                tmpPrntData.TextLine3 = tmpPrntData.TextLine3 & Mid(centerPrintData.TextLine3, irTmpLength, irPrntLine)
                irTmpLength = irTmpLength + irPrntLine
                irPtr1 = irPtr1 + 1 ' number of salelength line
                irResult = irResult - irPrntLine
            End While
            centerPrintData.TextLine1 = tmpPrntData.TextLine1
            centerPrintData.TextLine2 = tmpPrntData.TextLine2
            centerPrintData.TextLine3 = tmpPrntData.TextLine3
            middleSpace = ""
            ' irPrntLine becomes the position where the name ends within its last printed row,
            ' counting the first column. Continuing the example: 6 + 56 = 62, and 62 Mod 42 = 20.
            irPrntLine = Len(centerPrintData.TextLine2 & leftPrintData.TextLine2) Mod lenForPrint
            ' If the name ends past the start of the third column (27 at 42 columns), the rest of
            ' that row is filled with spaces, so the third column starts at its normal place on a
            ' fresh row.
            If irPrntLine > eLenForPrint Then
                nSpace = lenForPrint - irPrntLine
                For i = 0 To nSpace - 1     ' fill full space
                    middleSpace = middleSpace & " "
                Next
                irPrntLine = 0
            End If
            ' Pads from the end of the name to the start of the third column. In the example,
            ' position 20 gets 7 spaces, which brings the text to 69, that is, 27 into the second
            ' row.
            nSpace = eLenForPrint - irPrntLine
            If nSpace < 0 Then nSpace = 0
            For i = 0 To nSpace - 1
                middleSpace = middleSpace & " "
            Next
            centerPrintData.TextLine1 = leftPrintData.TextLine1 & centerPrintData.TextLine1 & middleSpace
            centerPrintData.TextLine2 = leftPrintData.TextLine2 & centerPrintData.TextLine2 & middleSpace
            centerPrintData.TextLine3 = leftPrintData.TextLine3 & centerPrintData.TextLine3 & middleSpace

        End If

        'Column3 Print single amount
        sLenForPrint = (6.5 * prnt.RecLineChars) \ 10     ' this column size is 6.5/10 of great space
        eLenForPrint = (prnt.RecLineChars * 8) \ 10   ' this column size is 8/10 of great space 
        prntData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strValue2, codePage), " ", eLenForPrint - sLenForPrint)
        nSpace = eLenForPrint - sLenForPrint - Len(prntData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        centerPrintData.TextLine1 = centerPrintData.TextLine1 & prntData.TextLine1 & middleSpace
        centerPrintData.TextLine2 = centerPrintData.TextLine2 & prntData.TextLine2 & middleSpace
        centerPrintData.TextLine3 = centerPrintData.TextLine3 & prntData.TextLine3 & middleSpace

        'Column 4 Print Amount
        prntData = ParsingThaiText.ParsingThaiTextForOPOS(strValue3, codePage)
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        ' Right-aligns strValue3 at the end of whichever row it lands on. The Mod gives where the
        ' text, plus the value and one space, would end, and the gap is chosen to reach the next
        ' row boundary. Example with the text at 75, a 6-character value and 42 columns: 75 + 6 +
        ' 1 = 82, 82 Mod 42 = 40, so nSpace = 3 and the value ends at 84, the end of row two.
        nSpace = (Len(centerPrintData.TextLine2 & prntData.TextLine2 & " ")) Mod lenForPrint
        If nSpace <> 0 Then
            nSpace = lenForPrint - nSpace + 1
        End If
        ' A remainder of zero means the value plus one space ends exactly on a boundary; nSpace is
        ' then 0 and is raised to the one required space. A value that does not fit after the
        ' current text moves to the end of the next row. For example, a 12-character value after
        ' 75 characters gets 39 spaces and ends at 126.
        If nSpace <= 0 Then
            nSpace = 1
        End If
        ' If the remiender of nSpace is more than lenForPrint then add more position.
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        printData.TextLine1 = centerPrintData.TextLine1 & middleSpace & prntData.TextLine1
        printData.TextLine2 = centerPrintData.TextLine2 & middleSpace & prntData.TextLine2
        printData.TextLine3 = centerPrintData.TextLine3 & middleSpace & prntData.TextLine3
        ' cmd print output form
        noLinePrint = Len(printData.TextLine2) \ lenForPrint
        If (Len(printData.TextLine2) Mod lenForPrint) > 0 Then
            noLinePrint = noLinePrint + 1
        End If

        For i = 0 To noLinePrint - 1
            prntData.TextLine1 = Mid(printData.TextLine1, (lenForPrint * i) + 1, lenForPrint)
            prntData.TextLine2 = Mid(printData.TextLine2, (lenForPrint * i) + 1, lenForPrint)
            prntData.TextLine3 = Mid(printData.TextLine3, (lenForPrint * i) + 1, lenForPrint)
            If Trim(prntData.TextLine1) <> "" Then
                prntData.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & prntData.TextLine1
            End If
            prntData.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & prntData.TextLine2
            If Trim(prntData.TextLine3) <> "" Then
                prntData.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & prntData.TextLine3
            End If

            PrintOPOSText(prnt, prntData)
        Next
    End Sub
    ''' <summary>
    ''' Single-row form of the four-column layout, with the same column fractions. Both values of
    ''' isForFullName cut the name to its column. strValue3 is pushed to the end of the row by the
    ''' space left over, and when nothing is left it follows the third column directly.
    ''' </summary>
    Public Shared Sub PrintIn4ColumnAmountFirstOld(ByVal prnt As OPOSPOSPrinterClass, _
                                                                        ByVal codePage As Integer, _
                                                                        ByVal strName As String, _
                                                                        ByVal strValue1 As String, _
                                                                        ByVal strValue2 As String, _
                                                                        ByVal strValue3 As String, _
                                                                        ByVal printColor As Integer, _
                                                                        ByVal isUnderLine As Boolean, _
                                                                        ByVal isBold As Boolean, _
                                                                        ByVal isLargeFont As Boolean, _
                                                                        ByVal isForFullName As Boolean)
        Dim i, nSpace, lenForPrint As Integer
        Dim printData, leftPrintData, centerPrintData, prntData As OPOSConstant.OPOSThaiText
        Dim middleSpace As String
        Dim sLenForPrint, eLenForPrint As Single
        ' Column 1 Print Quantity
        sLenForPrint = 0
        eLenForPrint = (1.5 * prnt.RecLineChars) \ 10
        leftPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strValue1, codePage), " ", eLenForPrint - sLenForPrint)
        nSpace = eLenForPrint - Len(leftPrintData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        leftPrintData.TextLine1 = leftPrintData.TextLine1 & middleSpace
        leftPrintData.TextLine2 = leftPrintData.TextLine2 & middleSpace
        leftPrintData.TextLine3 = leftPrintData.TextLine3 & middleSpace
        ' Column 2 Print Name
        If Not (isForFullName) Then
            sLenForPrint = (1.5 * prnt.RecLineChars) \ 10
            eLenForPrint = (6.5 * prnt.RecLineChars) \ 10
            centerPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strName, codePage), " ", eLenForPrint - sLenForPrint)
            nSpace = eLenForPrint - sLenForPrint - Len(centerPrintData.TextLine2)
            middleSpace = ""
            For i = 0 To nSpace - 1
                middleSpace = middleSpace & " "
            Next
            centerPrintData.TextLine1 = leftPrintData.TextLine1 & centerPrintData.TextLine1 & middleSpace
            centerPrintData.TextLine2 = leftPrintData.TextLine2 & centerPrintData.TextLine2 & middleSpace
            centerPrintData.TextLine3 = leftPrintData.TextLine3 & centerPrintData.TextLine3 & middleSpace
        Else
            sLenForPrint = (1.5 * prnt.RecLineChars) \ 10
            eLenForPrint = (6.5 * prnt.RecLineChars) \ 10
            centerPrintData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strName, codePage), " ", eLenForPrint - sLenForPrint)
            nSpace = eLenForPrint - sLenForPrint - Len(centerPrintData.TextLine2)
            middleSpace = ""
            For i = 0 To nSpace - 1
                middleSpace = middleSpace & " "
            Next
            centerPrintData.TextLine1 = leftPrintData.TextLine1 & centerPrintData.TextLine1 & middleSpace
            centerPrintData.TextLine2 = leftPrintData.TextLine2 & centerPrintData.TextLine2 & middleSpace
            centerPrintData.TextLine3 = leftPrintData.TextLine3 & centerPrintData.TextLine3 & middleSpace
        End If

        ' Column3 Print single amount

        sLenForPrint = (6.5 * prnt.RecLineChars) \ 10
        eLenForPrint = (prnt.RecLineChars * 8) \ 10
        prntData = OPOSTextInWithinLen(ParsingThaiText.ParsingThaiTextForOPOS(strValue2, codePage), " ", eLenForPrint - sLenForPrint)
        nSpace = eLenForPrint - sLenForPrint - Len(prntData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        centerPrintData.TextLine1 = centerPrintData.TextLine1 & prntData.TextLine1 & middleSpace
        centerPrintData.TextLine2 = centerPrintData.TextLine2 & prntData.TextLine2 & middleSpace
        centerPrintData.TextLine3 = centerPrintData.TextLine3 & prntData.TextLine3 & middleSpace

        'Column 4 Print Amount
        prntData = ParsingThaiText.ParsingThaiTextForOPOS(strValue3, codePage)
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        nSpace = lenForPrint - Len(centerPrintData.TextLine2) - Len(prntData.TextLine2)
        middleSpace = ""
        For i = 0 To nSpace - 1
            middleSpace = middleSpace & " "
        Next
        printData.TextLine1 = centerPrintData.TextLine1 & middleSpace & prntData.TextLine1
        printData.TextLine2 = centerPrintData.TextLine2 & middleSpace & prntData.TextLine2
        printData.TextLine3 = centerPrintData.TextLine3 & middleSpace & prntData.TextLine3
        ' cmd print output form

        If Trim(printData.TextLine1) <> "" Then
            printData.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & printData.TextLine1
        End If
        printData.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & printData.TextLine2
        If Trim(printData.TextLine3) <> "" Then
            printData.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & printData.TextLine3
        End If
        PrintOPOSText(prnt, printData)
    End Sub
    ''' <summary>
    ''' Cuts an OPOSThaiText to limitedLen columns, measured on TextLine2. A base row within the
    ''' limit is returned untouched. A longer one keeps limitedLen minus the length of strTrailer
    ''' characters and gets strTrailer added, while TextLine1 and TextLine3 are cut to limitedLen
    ''' with no trailer. Example: a limit of 42 with '..' turns a 50-character base row into 40
    ''' characters plus '..'. When the text is longer than the limit, limitedLen must be at least
    ''' the trailer length, because a negative cut length makes Mid raise an ArgumentException.
    ''' </summary>
    Private Shared Function OPOSTextInWithinLen(ByVal prntData As OPOSConstant.OPOSThaiText, ByVal strTrailer As String, ByVal limitedLen As Single) As OPOSConstant.OPOSThaiText
        Dim lenText As Single = Len(prntData.TextLine2)
        If lenText <= limitedLen Then
            Return prntData
        End If
        Dim strTxt As String
        ' limitedLen is a Single, so a fractional width from a caller is rounded half to even when
        ' it is stored in cutLen.
        Dim cutLen As Integer = limitedLen - Len(strTrailer)
        strTxt = Mid(prntData.TextLine2, 1, cutLen)
        prntData.TextLine2 = strTxt & strTrailer
        prntData.TextLine1 = Mid(prntData.TextLine1, 1, limitedLen)
        prntData.TextLine3 = Mid(prntData.TextLine3, 1, limitedLen)
        Return prntData
    End Function
    ''' <summary>
    ''' Prints a full-width row of spaces with underline on, so the underline forms a line across
    ''' the row. ESC|N comes first to restore normal printing.
    ''' </summary>
    Public Shared Sub PrintLineAcrossPage(ByVal prnt As OPOSPOSPrinterClass)
        Dim i As Integer
        Dim prntText As String = ""
        For i = 0 To prnt.RecLineChars - 1
            prntText = prntText & " "
        Next

        prntText = ControlChars.Esc + "|N" & ControlChars.Esc + "|uC" & prntText + vbLf
        prnt.PrintNormal(PTR_S_RECEIPT, prntText)
    End Sub
    ''' <summary>
    ''' Uses the same width, built from underscores in normal style, so it does not depend on
    ''' underline support.
    ''' </summary>
    Public Shared Sub PrintDotLineAcrossPage(ByVal prnt As OPOSPOSPrinterClass)
        Dim i As Integer
        Dim prntText As String = ""
        For i = 0 To prnt.RecLineChars - 1
            prntText = prntText & "_"
        Next

        prntText = ControlChars.Esc + "|N" + prntText + vbLf
        prnt.PrintNormal(PTR_S_RECEIPT, prntText)

    End Sub
    ''' <summary>
    ''' Feeds one short blank line at a quarter of the current line spacing, restores the spacing,
    ''' then prints a full row of '='. Example: a spacing of 30 gives 30 / 4 = 7.5, which rounds to
    ''' 8 for the feed.
    ''' </summary>
    Public Shared Sub PrintDoubleDotLineAcrossPage(ByVal prnt As OPOSPOSPrinterClass)
        Dim i As Integer
        Dim prntText As String = ""
        For i = 0 To prnt.RecLineChars - 1
            prntText = prntText & "="
        Next
        prntText = ControlChars.Esc + "|N" + prntText + vbLf
        ' i is reused to hold the original spacing; it must be written back before the '=' row, so
        ' that row and later ones print at normal spacing.
        i = prnt.RecLineSpacing
        prnt.RecLineSpacing = i / 4
        prnt.PrintNormal(PTR_S_RECEIPT, vbLf)
        prnt.RecLineSpacing = i
        prnt.PrintNormal(PTR_S_RECEIPT, prntText)

    End Sub
    ''' <summary>
    ''' Shorthand for the full PrintAcrossPage with printColor 1 and no styles.
    ''' </summary>
    Public Shared Sub PrintAcrossPage(ByVal prnt As OPOSPOSPrinterClass, _
                                      ByVal prntText As String, _
                                      ByVal codePage As Integer)
        PrintAcrossPage(prnt, prntText, codePage, 1, False, False, False)
    End Sub
    ''' <summary>
    ''' Prints text of any length by wrapping it into rows of lenForPrint characters, measured on
    ''' the parsed base row; nothing is cut. Example at 42 columns: 100 characters give two full
    ''' rows and one of 16. A parsed base row of length 0 gives zero rows, so nothing is printed,
    ''' not even a blank line.
    ''' </summary>
    Public Shared Sub PrintAcrossPage(ByVal prnt As OPOSPOSPrinterClass, _
                                      ByVal prntText As String, _
                                      ByVal codePage As Integer, _
                                      ByVal printColor As Integer, _
                                      ByVal isUnderLine As Boolean, _
                                      ByVal isBold As Boolean, _
                                      ByVal isLargeFont As Boolean)
        Dim i, noLinePrint, lenForPrint As Integer
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If

        Dim codePageText, cPageDataForPrint As OPOSConstant.OPOSThaiText
        codePageText = ParsingThaiText.ParsingThaiTextForOPOS(prntText, codePage)

        ' create print text
        noLinePrint = Len(codePageText.TextLine2) \ lenForPrint
        If (Len(codePageText.TextLine2) Mod lenForPrint) > 0 Then
            noLinePrint = noLinePrint + 1
        End If
        For i = 0 To noLinePrint - 1
            ' All three rows are sliced at the same offsets, so TextLine1 and TextLine3 stay
            ' aligned with the base row across the wrap.
            cPageDataForPrint.TextLine1 = Mid(codePageText.TextLine1, (lenForPrint * i) + 1, lenForPrint)
            cPageDataForPrint.TextLine2 = Mid(codePageText.TextLine2, (lenForPrint * i) + 1, lenForPrint)
            cPageDataForPrint.TextLine3 = Mid(codePageText.TextLine3, (lenForPrint * i) + 1, lenForPrint)
            If Trim(cPageDataForPrint.TextLine1) <> "" Then
                cPageDataForPrint.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & cPageDataForPrint.TextLine1
            End If
            cPageDataForPrint.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & cPageDataForPrint.TextLine2
            If Trim(cPageDataForPrint.TextLine3) <> "" Then
                cPageDataForPrint.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & cPageDataForPrint.TextLine3
            End If

            PrintOPOSText(prnt, cPageDataForPrint)
        Next
    End Sub
    ''' <summary>
    ''' Shorthand for the full PrintLeftRightAcrossPage with printColor 1 and no styles.
    ''' </summary>
    Public Shared Sub PrintLeftRightAcrossPage(ByVal prnt As OPOSPOSPrinterClass, _
                                          ByVal codePage As Integer, _
                                          ByVal prntLeftText As String, _
                                          ByVal prntRightText As String)
        PrintLeftRightAcrossPage(prnt, codePage, prntLeftText, prntRightText, 1, False, False, False)
    End Sub
    ''' <summary>
    ''' Calls the full overload with for3ColumnAmountFirst False, so the left text is not
    ''' re-indented.
    ''' </summary>
    Public Shared Sub PrintLeftRightAcrossPage(ByVal prnt As OPOSPOSPrinterClass, _
                                               ByVal codePage As Integer, _
                                               ByVal prntLeftText As String, _
                                               ByVal prntRightText As String, _
                                               ByVal printColor As Integer, _
                                               ByVal isUnderLine As Boolean, _
                                               ByVal isBold As Boolean, _
                                               ByVal isLargeFont As Boolean)
        PrintLeftRightAcrossPage(prnt, codePage, prntLeftText, prntRightText, _
                                 printColor, isUnderLine, isBold, isLargeFont, False)

    End Sub
    ''' <summary>
    ''' Joins the left and right texts and wraps them across as many rows as needed, with the right
    ''' text flush against the end of its last row. With for3ColumnAmountFirst, rows after the first
    ''' are indented to line up under the text that follows the first run of spaces in the left
    ''' text.
    ''' </summary>
    Public Shared Sub PrintLeftRightAcrossPage(ByVal prnt As OPOSPOSPrinterClass, _
                                               ByVal codePage As Integer, _
                                               ByVal prntLeftText As String, _
                                               ByVal prntRightText As String, _
                                               ByVal printColor As Integer, _
                                               ByVal isUnderLine As Boolean, _
                                               ByVal isBold As Boolean, _
                                               ByVal isLargeFont As Boolean, _
                                               ByVal for3ColumnAmountFirst As Boolean)
        Dim i, noCharPrint, nSpace, noLinePrint, lenForPrint, remainChar As Integer
        Dim spaceText As String = ""
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        Dim codePageLeftText, codeRightText, dataForPrint, cPageDataForPrint As OPOSConstant.OPOSThaiText
        Dim cPageNameData As String
        ' create print text
        codePageLeftText = ParsingThaiText.ParsingThaiTextForOPOS(prntLeftText, codePage)
        codeRightText = ParsingThaiText.ParsingThaiTextForOPOS(prntRightText, codePage)
        ' Insert left space for name
        If for3ColumnAmountFirst = True Then
            ' The indent width is the part of the base row before the first non-space character
            ' that follows the first space. Example: '12   Coffee' has its first space at 3, the
            ' trimmed rest is 'Coffee', found at 6, so the indent is 5. The left text must contain
            ' a space here; with none, InStr gives 0 and Mid raises an ArgumentException for a
            ' start of 0.
            i = InStr(codePageLeftText.TextLine2, " ")
            cPageNameData = Trim(Mid(codePageLeftText.TextLine2, i))
            i = InStr(codePageLeftText.TextLine2, cPageNameData)
            spaceText = Mid(codePageLeftText.TextLine2, 1, i - 1)
            noCharPrint = Len(spaceText)
            spaceText = ""
            For i = 0 To noCharPrint - 1
                spaceText = spaceText & " "
            Next
            cPageDataForPrint.TextLine1 = ""
            cPageDataForPrint.TextLine2 = ""
            cPageDataForPrint.TextLine3 = ""
            remainChar = Len(codePageLeftText.TextLine2)
            nSpace = Len(codeRightText.TextLine2) + 1
            ' The first row takes lenForPrint characters, and each later row takes lenForPrint -
            ' noCharPrint after the indent. Example at 42 columns with indent 5 and 60 characters:
            ' 42, then 5 spaces and 18. The indent must be smaller than lenForPrint, or later rows
            ' take no text.
            noLinePrint = 1
            i = 1
            While remainChar > 0
                If noLinePrint = 1 Then
                    nSpace = lenForPrint
                Else
                    nSpace = lenForPrint - noCharPrint
                    cPageDataForPrint.TextLine1 = cPageDataForPrint.TextLine1 & spaceText
                    cPageDataForPrint.TextLine2 = cPageDataForPrint.TextLine2 & spaceText
                    cPageDataForPrint.TextLine3 = cPageDataForPrint.TextLine3 & spaceText
                End If
                cPageDataForPrint.TextLine1 = cPageDataForPrint.TextLine1 & Mid(codePageLeftText.TextLine1, i, nSpace)
                cPageDataForPrint.TextLine2 = cPageDataForPrint.TextLine2 & Mid(codePageLeftText.TextLine2, i, nSpace)
                cPageDataForPrint.TextLine3 = cPageDataForPrint.TextLine3 & Mid(codePageLeftText.TextLine3, i, nSpace)
                i = i + nSpace
                noLinePrint = noLinePrint + 1
                remainChar = remainChar - nSpace
            End While
            codePageLeftText.TextLine1 = cPageDataForPrint.TextLine1
            codePageLeftText.TextLine2 = cPageDataForPrint.TextLine2
            codePageLeftText.TextLine3 = cPageDataForPrint.TextLine3
        End If
        ' Same right-alignment rule as in PrintIn4ColumnAmountFirst: the gap brings the right text
        ' to the end of the row it ends on, with at least one space, and moves it to the next row
        ' when it does not fit. Example at 42 columns with left 30 and right 8: 39 Mod 42 = 39,
        ' nSpace = 4, and the row ends at 42.
        nSpace = (Len(codePageLeftText.TextLine2 + codeRightText.TextLine2 + " ")) Mod lenForPrint
        If nSpace <> 0 Then
            nSpace = lenForPrint - nSpace + 1
        End If
        If nSpace <= 0 Then
            nSpace = 1
        End If
        ' If the remiender of nSpace is more than lenForPrint then add more position.
        spaceText = ""
        For i = 0 To nSpace - 1
            spaceText = spaceText & " "
        Next
        dataForPrint.TextLine1 = codePageLeftText.TextLine1 & spaceText & codeRightText.TextLine1
        dataForPrint.TextLine2 = codePageLeftText.TextLine2 & spaceText & codeRightText.TextLine2
        dataForPrint.TextLine3 = codePageLeftText.TextLine3 & spaceText & codeRightText.TextLine3
        ' calculate accross page
        noLinePrint = Len(dataForPrint.TextLine2) \ lenForPrint
        If (Len(dataForPrint.TextLine2) Mod lenForPrint) > 0 Then
            noLinePrint = noLinePrint + 1
        End If
        For i = 0 To noLinePrint - 1
            ' codeRightText is no longer needed for its own text and is reused to hold each
            ' printed slice.
            codeRightText.TextLine1 = Mid(dataForPrint.TextLine1, (lenForPrint * i) + 1, lenForPrint)
            codeRightText.TextLine2 = Mid(dataForPrint.TextLine2, (lenForPrint * i) + 1, lenForPrint)
            codeRightText.TextLine3 = Mid(dataForPrint.TextLine3, (lenForPrint * i) + 1, lenForPrint)
            If Trim(codeRightText.TextLine1) <> "" Then
                codeRightText.TextLine1 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & codeRightText.TextLine1
            End If
            codeRightText.TextLine2 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(isUnderLine, isBold, isLargeFont) & codeRightText.TextLine2
            If Trim(codeRightText.TextLine3) <> "" Then
                codeRightText.TextLine3 = ControlChars.Esc & "|N" & UnderLineAndBoldAndLargeFontCommand(False, isBold, isLargeFont) & codeRightText.TextLine3
            End If

            PrintOPOSText(prnt, codeRightText)
        Next
    End Sub
    ''' <summary>
    ''' Wraps at RecLineChars with no limit on the number of pieces and no styles.
    ''' </summary>
    Public Shared Sub PrintMultipleLine(ByVal prnt As OPOSPOSPrinterClass, _
                                        ByVal prntText As String, _
                                        ByVal codePage As Integer)
        PrintMultipleLine(prnt, prntText, codePage, prnt.RecLineChars, -1, False, False, False)
    End Sub
    Public Shared Sub PrintMultipleLine(ByVal prnt As OPOSPOSPrinterClass, _
                                       ByVal prntText As String, _
                                       ByVal codePage As Integer, _
                                       ByVal isUnderLine As Boolean, _
                                       ByVal isBold As Boolean, _
                                       ByVal isLargeFont As Boolean)
        PrintMultipleLine(prnt, prntText, codePage, prnt.RecLineChars, -1, isUnderLine, isBold, isLargeFont)
    End Sub
    ''' <summary>
    ''' Prints text that may contain line breaks. Each line shorter than lenPerLine is printed as
    ''' one piece, and longer lines are cut into pieces of lenPerLine raw characters. Each piece
    ''' goes to PrintAcrossPage, which may wrap it again by parsed width, for instance in large
    ''' font. limitToLine stops after that many pieces, and -1 means no limit.
    ''' </summary>
    Public Shared Sub PrintMultipleLine(ByVal prnt As OPOSPOSPrinterClass, _
                                ByVal prntText As String, _
                                ByVal codePage As Integer, _
                                ByVal lenPerLine As Integer, _
                                ByVal limitToLine As Integer, _
                                ByVal isUnderLine As Boolean, _
                                ByVal isBold As Boolean, _
                                ByVal isLargeFont As Boolean)
        Dim i, pos As Integer
        Dim strLeftText, secondLine As String
        Dim prntData As String
        secondLine = prntText
        ' Breaks are found by vbCr and the next line starts two characters later, so the text must
        ' use CR LF pairs; a lone CR would drop the first character of the following line.
        pos = InStr(secondLine, vbCr)
        If pos > 0 Then
            prntData = Mid(secondLine, pos + 2)
            secondLine = Mid(secondLine, 1, pos - 1)
        Else
            prntData = ""
        End If
        ' Blank source lines still pass through the loop and count toward limitToLine; they reach
        ' PrintAcrossPage as empty strings, which print nothing when their parsed base row is
        ' empty.
        Do While (secondLine <> "" Or prntData <> "")
            If (Len(secondLine) < lenPerLine) Then
                strLeftText = secondLine
                If (prntData <> "") Then
                    pos = InStr(prntData, vbCr)
                    If pos > 0 Then
                        secondLine = Mid(prntData, 1, pos - 1)
                        prntData = Mid(prntData, pos + 2)
                    Else
                        secondLine = prntData
                        prntData = ""
                    End If
                Else
                    secondLine = ""
                End If
            Else
                ' A line of exactly lenPerLine characters is also taken here whole, leaving an
                ' empty remainder that the next pass treats as a short line.
                strLeftText = Mid(secondLine, 1, lenPerLine)
                secondLine = Mid(secondLine, lenPerLine + 1)
            End If
            PrintAcrossPage(prnt, strLeftText, codePage, 1, isUnderLine, isBold, isLargeFont)
            i = i + 1
            ' i starts at 0 by default. With a limit of 0 the check already passes after the first
            ' piece, so a limit of 0 acts like 1.
            If (i >= limitToLine) And (limitToLine <> -1) Then
                Exit Sub
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Reports whether the parsed base row fits within one row (half of RecLineChars in large
    ''' font); a length equal to the width counts as fitting.
    ''' </summary>
    Public Shared Function IsTextFitInOneLine(ByVal prnt As OPOSPOSPrinterClass, _
                                              ByVal codePage As Integer, _
                                              ByVal printText As String, _
                                              ByVal isLargeFont As Boolean) As Boolean

        Dim lenForPrint As Integer
        If isLargeFont Then
            lenForPrint = prnt.RecLineChars / 2
        Else
            lenForPrint = prnt.RecLineChars
        End If
        Dim codePageText As OPOSConstant.OPOSThaiText
        codePageText = ParsingThaiText.ParsingThaiTextForOPOS(printText, codePage)
        If (Len(codePageText.TextLine2) > lenForPrint) Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' These overloads call the main version with RecLineChars as the width, and with 0 as codePage
    ''' when none is given.
    ''' </summary>
    Public Shared Function TextArrayForMultilpleLine(ByVal prnt As OPOSPOSPrinterClass, _
                                                      ByVal prntText As String) As String()
        Return TextArrayForMultilpleLine(prnt.RecLineChars, 0, prntText)
    End Function
    Public Shared Function TextArrayForMultilpleLine(ByVal prnt As OPOSPOSPrinterClass, _
                                                     ByVal codePage As Integer, _
                                                     ByVal prntText As String) As String()
        Return TextArrayForMultilpleLine(prnt.RecLineChars, codePage, prntText)
    End Function
    Public Shared Function TextArrayForMultilpleLine(ByVal lenPerLine As Integer, _
                                                  ByVal prntText As String) As String()
        Return TextArrayForMultilpleLine(lenPerLine, 0, prntText)
    End Function
    ''' <summary>
    ''' Splits text into raw-string pieces that each fit lenPerLine columns of parsed width, for
    ''' callers that lay out lines themselves. Lines are split on CR LF as in PrintMultipleLine. A
    ''' line whose parsed base row is shorter than lenPerLine is kept whole, and a longer one is cut
    ''' at the raw length that ParsingThaiText.StringLenghtFromParsingText returns for lenPerLine
    ''' columns. Unlike the printing path, a blank source line gives an empty element.
    ''' </summary>
    Public Shared Function TextArrayForMultilpleLine(ByVal lenPerLine As Integer, _
                                                     ByVal codePage As Integer, _
                                                     ByVal prntText As String) As String()
        Dim pos As Integer
        Dim thaiData As OPOSConstant.OPOSThaiText
        Dim noThaiTextLen As Integer
        Dim noLine As Integer
        Dim sLen As String
        Dim secondLine As String
        Dim prntArray() As String
        Dim prntData As String

        ' Find line break
        secondLine = prntText
        pos = InStr(secondLine, vbCr)
        If pos > 0 Then
            prntData = Mid(secondLine, pos + 2)
            secondLine = Mid(secondLine, 1, pos - 1)
        Else
            prntData = ""
        End If

        ' ReDim to -1 makes an empty array, so empty input returns an array of length 0 rather
        ' than Nothing; each pass then grows the array by one with ReDim Preserve.
        ReDim prntArray(-1)
        Do While (secondLine <> "" Or prntData <> "")
            ReDim Preserve prntArray(noLine)
            thaiData = ParsingThaiText.ParsingThaiTextForOPOS(secondLine, codePage)
            ' A line whose parsed width equals lenPerLine is cut here as well. If the cut uses all
            ' of it and more lines follow, the empty remainder adds an empty element before the
            ' next line.
            If (Len(thaiData.TextLine2) < lenPerLine) Then
                prntArray(noLine) = secondLine
                If (prntData <> "") Then
                    pos = InStr(prntData, vbCr)
                    If pos > 0 Then
                        secondLine = Mid(prntData, 1, pos - 1)
                        prntData = Mid(prntData, pos + 2)
                    Else
                        secondLine = prntData
                        prntData = ""
                    End If
                Else
                    secondLine = ""
                End If
            Else
                noThaiTextLen = ParsingThaiText.StringLenghtFromParsingText(thaiData, lenPerLine, codePage)
                sLen = Mid(secondLine, 1, noThaiTextLen)
                prntArray(noLine) = sLen
                secondLine = Mid(secondLine, noThaiTextLen + 1)
            End If
            noLine = noLine + 1
        Loop
        Return prntArray
    End Function
    ''' <summary>
    ''' A positive noLine feeds that many lines with ESC|nlF. A negative value feeds back that
    ''' many lines with ESC|nrF. Zero sends nothing.
    ''' </summary>
    Public Shared Sub FeedPrinterPaper(ByVal prnt As OPOSPOSPrinterClass, ByVal noLine As Integer)
        Dim prntText As String
        If noLine > 0 Then
            ' The count is written as decimal text inside the escape, so 3 gives ESC|3lF; the
            ' reverse case negates noLine so the number in ESC|nrF is positive.
            prntText = ControlChars.Esc + "|" & noLine & "lF" & vbLf
        ElseIf noLine < 0 Then
            prntText = ControlChars.Esc + "|" & -noLine & "rF" & vbLf
        Else
            Exit Sub
        End If
        prnt.PrintNormal(PTR_S_RECEIPT, prntText)
    End Sub
    ''' <summary>
    ''' Default: no extra feed (a count of 1 adds none) and a full cut at 100 percent.
    ''' </summary>
    Public Shared Sub FeedAndCutPaper(ByVal prnt As OPOSPOSPrinterClass)
        FeedAndCutPaper(prnt, 1, 100)
    End Sub
    ''' <summary>
    ''' Sends an optional feed, then ESC|nfP, the UnifiedPOS feed-and-cut sequence with n as the cut
    ''' percentage. Counts above 1 feed forward, negative counts feed back, and 0 or 1 add no feed
    ''' escape. A percentCut above 100 is lowered to 100; 0 or less returns before anything is sent,
    ''' so the feed is skipped too.
    ''' </summary>
    Public Shared Sub FeedAndCutPaper(ByVal prnt As OPOSPOSPrinterClass, ByVal noFeedLine As Integer, ByVal percentCut As Integer)
        Dim prntText As String
        If noFeedLine < 0 Then
            prntText = ControlChars.Esc + "|" & -noFeedLine & "rF"
        ElseIf noFeedLine > 1 Then
            prntText = ControlChars.Esc + "|" & noFeedLine & "lF"
        Else
            prntText = ""
        End If

        If percentCut > 100 Then
            percentCut = 100
        ElseIf percentCut <= 0 Then
            Exit Sub
        End If
        prntText = prntText + ControlChars.Esc + "|" & percentCut & "fP" & vbLf
        prnt.PrintNormal(PTR_S_RECEIPT, prntText)
    End Sub
    Public Shared Sub PrintBitmapLogo(ByVal prnt As OPOSPOSPrinterClass)
        PrintBitmapLogo(prnt, 1)
    End Sub
    ''' <summary>
    ''' Prints a stored bitmap with ESC|nB; only the numbers 1 and 2 are accepted, and any other
    ''' number returns without printing. Bitmap 1 is the one that InitializeOPOSReceiptPrinter
    ''' registers from imageLogoPath.
    ''' </summary>
    Public Shared Sub PrintBitmapLogo(ByVal prnt As OPOSPOSPrinterClass, ByVal picNo As Integer)
        If picNo > 2 Or picNo <= 0 Then
            Exit Sub
        End If

        Dim prntText As String
        prntText = ControlChars.Esc + "|" & picNo & "B" & vbLf
        prnt.PrintNormal(PTR_S_RECEIPT, prntText)
    End Sub
#End Region


    '-----------------------------------------------------------------
    ' Cash Drawer
    '-----------------------------------------------------------------
#Region "------------Begin OPOS Cash Drawer Processing------------"
    ''' <summary>
    ''' Runs the drawer opening on a new background thread through OpenCashDrawerThread and returns
    ''' True at once, without waiting for the outcome. Because IsBackground is set, the thread does
    ''' not keep the process alive at exit.
    ''' </summary>
    Public Shared Function OpenCashDrawerWithThread(ByVal drawerName As String) As Boolean
        Dim po As New OpenCashDrawerThread(drawerName)
        Dim t As Thread
        t = New Thread(AddressOf po.OpenCashDrawerFromThread)
        t.Name = "OpenDrawerThread"
        t.IsBackground = True
        t.Start()
        Return True
    End Function
    ''' <summary>
    ''' Opens the named drawer, claims it with a 1000 ms timeout, enables it, fires OpenDrawer, then
    ''' releases and closes it. Returns True only when OpenDrawer left ResultCode at OPOS_SUCCESS.
    ''' Failures to open or claim show a message box and return False; a new device object is
    ''' created on each call.
    ''' </summary>
    Public Shared Function OpenCashDrawer(ByVal drawerName As String) As Boolean
        ' Create OPOS Cash drawerObj
        Dim oposDrawer As OPOSCashDrawerClass = New OPOSCashDrawerClass
        ' logEnable is fixed at True, so each step below writes a line to the daily OPOS log
        ' through WriteDataToOPOSLogTextFile.
        Dim logEnable As Boolean = True
        Try
            If logEnable Then ReceiptPrintUtil.WriteDataToOPOSLogTextFile("Open Drawer Name.", "")
            oposDrawer.Open(drawerName)
            ' Check open status
            If oposDrawer.ResultCode <> OPOS_SUCCESS Then
                MessageBox.Show("Can not open OPOS Cash Drawer. Please check logical name of cash drawer.", "Failed to Open OPOS cash drawer.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            If logEnable Then ReceiptPrintUtil.WriteDataToOPOSLogTextFile("Claim Drawer.", "")
            ' OPOS reports a claim failure in ResultCode rather than by exception, so it is
            ' checked here; on failure the opened device is closed before returning.
            oposDrawer.ClaimDevice(1000)
            If oposDrawer.ResultCode <> OPOS_SUCCESS Then
                oposDrawer.Close()
                MessageBox.Show("Can not claim this cash drawer. Maybe other program already claim this cash drawer.", "Failed to Claim OPOS cash drawer", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            oposDrawer.DeviceEnabled = True
        Catch ex As Exception
            oposDrawer.Close()
            Return False
        End Try
        Try
            If logEnable Then ReceiptPrintUtil.WriteDataToOPOSLogTextFile("Open Cash Drawer.", "")
            oposDrawer.OpenDrawer()
            ' OPOS reports a failed open in ResultCode, which the release below overwrites.
            Dim openCode As Integer = oposDrawer.ResultCode
            ' Release errors are swallowed so they cannot turn a successful opening into False,
            ' and the Finally block closes the device either way.
            Try
                If logEnable Then ReceiptPrintUtil.WriteDataToOPOSLogTextFile("Disable And Release Drawer.", "")
                oposDrawer.Release()
                If logEnable Then ReceiptPrintUtil.WriteDataToOPOSLogTextFile("Finish Release Device.", "")
            Catch ex As Exception

            Finally
                oposDrawer.Close()
            End Try
            ' A detail of one space writes no detail line but still writes the separator line,
            ' because WriteDataToOPOSLogTextFile treats a non-empty but blank detail that way.
            If logEnable Then ReceiptPrintUtil.WriteDataToOPOSLogTextFile("Finish Open Cash Drawer Process.", " ")
            Return openCode = OPOS_SUCCESS
        Catch ex As Exception
            oposDrawer.Close()
            ' Shows a fixed Thai message box when OpenDrawer or a later step throws, after the
            ' device has been closed.
            MsgBox("ลิ้นชักไม่สามารถเปิดได้")

            Return False
        End Try

    End Function
    ''' <summary>
    ''' Creates the printer object. For a non-empty logical name, it opens the printer, claims and
    ''' enables it through ClaimOPOSPrinter, and registers the logo as bitmap 1. An empty name
    ''' returns an object that was never opened, while a failed Open returns Nothing after a message
    ''' box, so callers must handle both.
    ''' </summary>
    Public Shared Function InitializeOPOSReceiptPrinter(ByVal printerName As String, ByVal imageLogoPath As String) As OPOSPOSPrinterClass
        Dim oposPrinter As OPOSPOSPrinterClass = New OPOSPOSPrinterClass
        If printerName = "" Then    ' if no printer name
            Return oposPrinter
        End If
        oposPrinter.Open(printerName)
        If oposPrinter.ResultCode <> OPOS_SUCCESS Then
            oposPrinter = Nothing
            MessageBox.Show("Can not open OPOS Printer. Please check logical name of printer.", "Failed to Open OPOS Printer.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return oposPrinter
        End If
        ' The claim result is not checked here; IsOPOSPrinterReady claims again later when Claimed
        ' is False.
        ClaimOPOSPrinter(oposPrinter, True)
        If imageLogoPath <> "" Then
            Try
                ' Stores the logo as bitmap 1 for the receipt station, at its own size and
                ' centred, so PrintBitmapLogo can print it later. Failures come back through
                ' ResultCode and are mapped to a warning; ResultCodeExtended is read only for
                ' OPOS_E_EXTENDED.
                oposPrinter.SetBitmap(1, PTR_S_RECEIPT, imageLogoPath, PTR_BM_ASIS, PTR_BM_CENTER)
                If oposPrinter.ResultCode <> OPOS_SUCCESS Then
                    Dim msg As String = ""
                    Select Case oposPrinter.ResultCode
                        Case OPOS_E_NOEXIST
                            msg = "Logo image file is not found or in used. Please check the location of the logo file or  othere program is using this logo file."
                        Case OPOS_E_EXTENDED
                            Select Case oposPrinter.ResultCodeExtended
                                Case OPOS_EPTR_TOOBIG
                                    msg = "OPOS can not open this logo file because logo file's size is too big."
                                Case OPOS_EPTR_BADFORMAT
                                    msg = "OPOS can not open this logo file. Make sure that this logo file is less than 256 bit bitmap file."
                                Case Else
                                    msg = "Error while try to open logo image. Error Extended Code = " & oposPrinter.ResultCodeExtended
                            End Select
                        Case Else
                            msg = "Error while try to open logo image. Error Code = " & oposPrinter.ResultCode
                    End Select
                    MessageBox.Show(msg, "Error.(" & oposPrinter.ResultCode & ")", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try

        End If
        Return oposPrinter

    End Function
    ''' <summary>
    ''' Claims with a 1000 ms timeout and then enables the device. showErrorMessage controls only
    ''' the claim-failure message; an exception is always shown.
    ''' </summary>
    Private Shared Function ClaimOPOSPrinter(ByVal OPOSPrinter As OPOSPOSPrinterClass, ByVal showErrorMessage As Boolean) As Boolean

        Try
            OPOSPrinter.Claim(1000)
            If OPOSPrinter.ResultCode <> OPOS_SUCCESS Then
                If showErrorMessage = True Then
                    MessageBox.Show("Can not claim this printer. Maybe other program already claim this printer.", "Failed to Claim OPOS Printer", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Return False
            End If
            OPOSPrinter.DeviceEnabled = True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Nothing is never ready. An unclaimed printer is claimed and enabled again, and a claimed one
    ''' counts as ready without further checks.
    ''' </summary>
    Public Shared Function IsOPOSPrinterReady(ByVal OPOSPrinter As OPOSPOSPrinterClass, ByVal showErrorMessage As Boolean) As Boolean
        If OPOSPrinter Is Nothing Then
            Return False
        End If
        If OPOSPrinter.Claimed = False Then
            If ClaimOPOSPrinter(OPOSPrinter, showErrorMessage) = False Then
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Disables, releases and always closes the printer; errors from disabling or releasing are
    ''' ignored so that Close still runs. A printer that is Nothing is skipped.
    ''' </summary>
    Public Shared Sub ReleaseOPOSPrinter(ByVal OPOSPrinter As OPOSPOSPrinterClass)
        If OPOSPrinter Is Nothing Then
            Exit Sub
        End If
        Try
            OPOSPrinter.DeviceEnabled = False
            OPOSPrinter.Release()
        Catch ex As Exception

        Finally
            OPOSPrinter.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Prints an OPOSThaiText as three stacked rows. TextLine1 is printed at two thirds of the
    ''' saved RecLineSpacing, or a bare line feed at one third when it is blank. TextLine2 follows
    ''' at whichever spacing that step left, then TextLine3 or a bare line feed at one third.
    ''' Finally the saved spacing is put back. Example with spacing 30: 20 for a row with text and
    ''' 10 for the gaps.
    ''' </summary>
    Private Shared Sub PrintOPOSText(ByVal oposPrinter As OPOSPOSPrinterClass, _
                            ByVal prntData As OPOSConstant.OPOSThaiText)
        Dim lineSpace As Integer
        lineSpace = oposPrinter.RecLineSpacing
        If Trim(prntData.TextLine1) <> "" Then
            oposPrinter.RecLineSpacing = lineSpace * 2 / 3
            oposPrinter.PrintNormal(PTR_S_RECEIPT, prntData.TextLine1 & vbLf)
        Else
            oposPrinter.RecLineSpacing = lineSpace / 3
            ' The blank feed is sent only when RecLineSpacing actually changed. If it still equals
            ' lineSpace, for example when lineSpace is 0, a full-height blank line would be
            ' printed instead of a gap, so none is sent.
            If oposPrinter.RecLineSpacing <> lineSpace Then
                oposPrinter.PrintNormal(PTR_S_RECEIPT, vbLf)
            End If

        End If
        oposPrinter.PrintNormal(PTR_S_RECEIPT, prntData.TextLine2 & vbLf)
        If Trim(prntData.TextLine3) <> "" Then
            oposPrinter.RecLineSpacing = lineSpace / 3
            oposPrinter.PrintNormal(PTR_S_RECEIPT, prntData.TextLine3 & vbLf)
        Else
            oposPrinter.RecLineSpacing = lineSpace / 3
            oposPrinter.PrintNormal(PTR_S_RECEIPT, vbLf)

        End If
        ' Restoring the saved spacing keeps later PrintNormal calls that bypass this method at
        ' normal spacing.
        oposPrinter.RecLineSpacing = lineSpace
    End Sub
    ''' <summary>
    ''' Variant of PrintOPOSText that uses a fifth of the spacing. TextLine1, or a bare feed, is
    ''' printed at one fifth, and TextLine2 at that same spacing. TextLine3 is printed only when it
    ''' has text, and no trailing gap follows.
    ''' </summary>
    Private Shared Sub PrintOPOSText2(ByVal oposPrinter As OPOSPOSPrinterClass, _
                           ByVal prntData As OPOSConstant.OPOSThaiText, _
                           ByVal codePage As Integer)
        Dim lineSpace As Integer
        lineSpace = oposPrinter.RecLineSpacing
        If Trim(prntData.TextLine1) <> "" Then
            oposPrinter.RecLineSpacing = lineSpace * 1 / 5
            oposPrinter.PrintNormal(PTR_S_RECEIPT, prntData.TextLine1 & vbLf)
        Else
            oposPrinter.RecLineSpacing = lineSpace / 5
            oposPrinter.PrintNormal(PTR_S_RECEIPT, vbLf)
        End If
        oposPrinter.PrintNormal(PTR_S_RECEIPT, prntData.TextLine2 & vbLf)
        If Trim(prntData.TextLine3) <> "" Then
            oposPrinter.RecLineSpacing = lineSpace / 5
            oposPrinter.PrintNormal(PTR_S_RECEIPT, prntData.TextLine3 & vbLf)
        End If
        oposPrinter.RecLineSpacing = lineSpace


    End Sub
    ''' <summary>
    ''' Fixed settings: symbology EAN 13 (the same number as JAN 13), a height of 8 line
    ''' heights, a width of two thirds of the receipt line width, centred, with the text
    ''' printed below.
    ''' </summary>
    Public Shared Sub PrintBarCode(ByVal prnt As OPOSPOSPrinterClass, ByVal barCodeText As String)
        ' RecLineHeight and RecLineWidth are in the printer's current map-mode units, so the
        ' barcode size follows the printer's settings; the Double from 2 / 3 is rounded to a whole
        ' number when passed.
        prnt.PrintBarCode(PTR_S_RECEIPT, barCodeText, _
                                            PTR_BCS_EAN13, _
                                            prnt.RecLineHeight * 8, _
                                            prnt.RecLineWidth * 2 / 3, _
                                            PTR_BC_CENTER, _
                                            PTR_BC_TEXT_BELOW)
    End Sub
    ''' <summary>
    ''' The caller chooses the symbology, size and text position; the barcode always goes to the
    ''' receipt station and is always centred. height and width use the same units as RecLineHeight
    ''' and RecLineWidth.
    ''' </summary>
    Public Shared Sub PrintBarCode(ByVal prnt As OPOSPOSPrinterClass, ByVal barCodeText As String, _
                             ByVal symbology As Integer, ByVal height As Integer, _
                             ByVal width As Integer, ByVal printTextPosition As Integer)
        prnt.PrintBarCode(PTR_S_RECEIPT, barCodeText, _
                               symbology, _
                               height, _
                               width, _
                               PTR_BC_CENTER, _
                               printTextPosition)
    End Sub
#End Region
    ''' <summary>
    ''' Appends a header and an optional detail to a daily file named OPOSLog_ddMMyyyy.txt in a Log
    ''' folder under Application.StartupPath. FileMode.Append creates the file when it is missing
    ''' but not the folder, and any error, including a missing folder, returns False instead of
    ''' throwing. The date parts follow the calling thread's culture, which SetPrintThaiFont may
    ''' have switched to th-TH.
    ''' </summary>
    Private Shared Function WriteDataToOPOSLogTextFile(ByVal logHeader As String, ByVal logDetail As String) As Boolean
        Dim fileName As String
        fileName = "OPOSLog_" & Format$(Now, "ddMMyyyy") & ".txt"
        fileName = Application.StartupPath & Path.DirectorySeparatorChar & "Log" & Path.DirectorySeparatorChar & fileName
        Dim objWriterStream As FileStream
        Dim objWriter As StreamWriter
        Dim ex As Exception
        Try
            ' FileShare.Write lets other writers append to the same file while this stream is
            ' open.
            objWriterStream = New FileStream(fileName, FileMode.Append, FileAccess.Write, FileShare.Write)
            objWriter = New StreamWriter(objWriterStream)
            ' A blank header writes no timestamp line. For the detail, an empty string writes
            ' nothing, a blank one writes only the separator, and any other value writes the text
            ' and then the separator.
            If Trim(logHeader) <> "" Then       ' Write header of log
                objWriter.WriteLine(Format$(Now, "dd-MM-yyyy HH:mm:ss.fff") & " : " & logHeader)
            End If
            If logDetail <> "" Then             ' Write detail of log
                If Trim(logDetail) <> "" Then ' Something in log
                    objWriter.WriteLine(logDetail)
                End If
                objWriter.WriteLine("--------------------------------------------------------------------------")
            End If
            objWriter.Close()
            objWriterStream.Close()
        Catch ex
            Return False
        End Try
        Return True
    End Function
End Class
