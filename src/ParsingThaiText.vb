''' <summary>
''' Splits text into three column-aligned lines: TextLine1 above, TextLine2 for base characters,
''' TextLine3 below. Codes are read with Asc and written back with Chr. Both go through the
''' current thread's ANSI code page, so every numeric case here assumes a code page that puts
''' these characters at these values.
''' </summary>
Module ParsingThaiText

#Region "Methods"

    ''' <summary>
    ''' Parsing string for OPOS printing (Thai can printing is a aspect ratio 2x1)
    ''' </summary>
    ''' <param name="prntTxt">String to print on Thai characters</param>
    ''' <returns>Parsing String for Normal character and Thai character on the second line (OPOSThaiText type) </returns>
    ''' <remarks>For command PrintNormal on OPOS for Printing </remarks>
    Friend Function ParsingThaiTextForOPOS(ByVal prntTxt As String, ByVal codePage As Integer) As OPOSConstant.OPOSThaiText
        ' The codePage argument is a selector, not the printer code page number in the case
        ' comments. 1 picks the page 21 parser, 2 page 26 and 3 page 24.
        ' CountAsciiSringByCodePage uses the same mapping and must stay in step with this
        ' Select.
        Select Case codePage
            Case 0  'English code page
                Return ParsingEnglishCodePage(prntTxt)

            Case 1  'Thai code page 21
                Return ParsingThaiCodePage21(prntTxt)

            Case 2  'Thai code page 26
                Return ParsingThaiCodePage26(prntTxt)

            Case 3  'Thai code page 24
                Return ParsingThaiCodePage24(prntTxt)

            ' Any value other than 0 to 3, negatives included, falls to the page 3 parser.
            Case Else  'Thai code page 3
                Return ParsingThaiCodePage3(prntTxt)

        End Select

    End Function

    ''' <summary>
    ''' Count String lenght from OPOSThaiText to calculate ASCII string for printing
    ''' </summary>
    ''' <param name="parsingString">String already parsing on Normal character line and Thai character line (OPOSThaiText type)</param>
    ''' <param name="maxLenForText2">Maximum string lenght text line 2</param>
    ''' <returns>String lenght (Interger)</returns>
    ''' <remarks>For print all OPOS Printer command</remarks>
    Friend Function StringLenghtFromParsingText(ByVal parsingString As OPOSConstant.OPOSThaiText, _
                                    ByVal maxLenForText2 As Integer, ByVal codePage As Integer) As Integer
        Dim ctr As Integer, cntTxtLen As Integer, realTxtLen As Integer
        cntTxtLen = Len(parsingString.TextLine2)
        If cntTxtLen > maxLenForText2 Then cntTxtLen = maxLenForText2

        realTxtLen = 0      'Reset for each row and count string for text line 1
        For ctr = 0 To parsingString.TextLine1.Length - 1
            If ctr >= cntTxtLen Then Exit For
            ' Spaces are the empty-cell filler the parsers write, so they add nothing.
            If parsingString.TextLine1(ctr) <> " " Then
                ' Pass the same codePage used for parsing, since the code-page families
                ' produce different combined codes. Code 128 counts 2 under selector 1 or the
                ' default, but 1 under selectors 2 and 3.
                realTxtLen += CountAsciiSringByCodePage(parsingString.TextLine1(ctr), codePage)
            End If
        Next

        ' Lower-line cells are never combined, so each non-space one counts as one.
        For ctr = 0 To parsingString.TextLine3.Length - 1
            If ctr >= cntTxtLen Then Exit For
            If parsingString.TextLine3(ctr) <> " " Then
                realTxtLen += 1   '1 character = 1 ascii
            End If
        Next

        realTxtLen += cntTxtLen
        Return realTxtLen
    End Function

    ''' <summary>
    ''' Parsing string by call call CodePage function fow Windows Codepage (CodePage 0) 
    ''' </summary>
    ''' <param name="prntTxt">String for parsing (before printing)</param>
    ''' <returns>Parsing String for Normal character and Thai character on the second line (OPOSThaiText type) </returns>
    ''' <remarks>For command PrintNormal on OPOS for Printing </remarks>
    Private Function ParsingEnglishCodePage(ByVal prntTxt As String) As OPOSConstant.OPOSThaiText
        Dim parsingTxt As OPOSConstant.OPOSThaiText
        parsingTxt.TextLine1 = ""
        parsingTxt.TextLine2 = prntTxt
        parsingTxt.TextLine3 = ""

        Return parsingTxt
    End Function

    ''' <summary>
    ''' Count Single ASCII Character of String
    ''' </summary>
    ''' <param name="strChar">single character for counting</param>
    ''' <param name="codePage">code page (font type) of string</param>
    ''' <returns>character lenght (integer) </returns>
    ''' <remarks>For Count string lenght for print to OPOS command </remarks>
    Private Function CountAsciiSringByCodePage(ByVal strChar As String, ByVal codePage As Integer) As Integer
        ' The selector mapping must match ParsingThaiTextForOPOS, because each table lists the
        ' combined codes its parser writes.
        Select Case codePage
            Case 0
                Return 1

            Case 1
                ' Asc reads the first character of strChar; callers pass a single cell.
                Return CountingStringForCodePage21(Asc(strChar))

            Case 2
                Return CountingStringForCodePage26(Asc(strChar))

            Case 3
                Return CountingStringForCodePage24(Asc(strChar))

            Case Else
                Return CountingStringForCodePage3(Asc(strChar))

        End Select
    End Function

    ''' <summary>
    ''' Count ASCII of CodePage Default by using Special Thai the start Unicode at Hexa value 1 ..
    ''' </summary>
    ''' <param name="ascCode">Context for Counting in ASCII value</param>
    ''' <returns> 1 or 2 or 3 Or..</returns>
    ''' <remarks>Only Counting The Special Thai (สระ Or วรรณยุกต์) For thai ASCII : 128 - 144 only</remarks>
    Private Function CountingStringForCodePage21(ByVal ascCode As Integer) As Integer
        ' Every code from 128 to 148 returns 2. These are the combined codes
        ' ParsingThaiCodePage21 writes for a first mark followed by a second. All other codes
        ' return 1.
        Select Case ascCode
            Case 128
                Return 2
            Case 132
                Return 2
            Case 137
                Return 2
            Case 141
                Return 2
            Case 145
                Return 2
            Case 129
                Return 2
            Case 133
                Return 2
            Case 138
                Return 2
            Case 142
                Return 2
            Case 146
                Return 2
            Case 130
                Return 2
            Case 134
                Return 2
            Case 139
                Return 2
            Case 143
                Return 2
            Case 147
                Return 2
            Case 131
                Return 2
            Case 135
                Return 2
            Case 140
                Return 2
            Case 144
                Return 2
            Case 148
                Return 2
            Case 136
                Return 2
            Case Else
                Return 1
        End Select
    End Function


    ''' <summary>
    ''' Count ASCII of CodePage Default by using Special Thai the start Unicode at Hexa value 240 ..
    ''' </summary>
    ''' <param name="ascCode">Context for Counting in ASCII value</param>
    ''' <returns> 1 or 2 or 3 Or..</returns>
    ''' <remarks>Only Counting The Special Thai (สระ Or วรรณยุกต์) For thai ASCII : 144 - ..</remarks>
    Private Function CountingStringForCodePage26(ByVal ascCode As Integer) As Integer
        ' Returns 2 for 146 to 158, 219 to 222 and 251 to 254, the combined codes
        ' ParsingThaiCodePage26 writes. Everything else returns 1, including 128 to 145,
        ' unlike the page 21 table.
        Select Case ascCode
            Case 146
                Return 2
            Case 150
                Return 2
            Case 155
                Return 2
            Case 219
                Return 2
            Case 251
                Return 2

            Case 147
                Return 2
            Case 151
                Return 2
            Case 156
                Return 2
            Case 220
                Return 2
            Case 252
                Return 2

            Case 148
                Return 2
            Case 152
                Return 2
            Case 157
                Return 2
            Case 221
                Return 2
            Case 253
                Return 2

            Case 149
                Return 2
            Case 153
                Return 2
            Case 158
                Return 2
            Case 222
                Return 2
            Case 254
                Return 2


            Case 154
                Return 2

            Case Else
                Return 1
        End Select
    End Function

    ''' <summary>
    ''' Count ASCII of CodePage Default by using Special Thai the start Unicode at Hexa value 240 ..
    ''' </summary>
    ''' <param name="ascCode">Context for Counting in ASCII value</param>
    ''' <returns> 1 or 2 or 3 Or..</returns>
    ''' <remarks>Only Counting The Special Thai (สระ Or วรรณยุกต์) For thai ASCII : 144 - ..</remarks>
    Private Function CountingStringForCodePage24(ByVal ascCode As Integer) As Integer
        ' Same values as the page 26 table, because ParsingThaiCodePage24 writes the same
        ' combined codes; change both together.
        Select Case ascCode
            Case 146
                Return 2
            Case 150
                Return 2
            Case 155
                Return 2
            Case 219
                Return 2
            Case 251
                Return 2

            Case 147
                Return 2
            Case 151
                Return 2
            Case 156
                Return 2
            Case 220
                Return 2
            Case 252
                Return 2

            Case 148
                Return 2
            Case 152
                Return 2
            Case 157
                Return 2
            Case 221
                Return 2
            Case 253
                Return 2

            Case 149
                Return 2
            Case 153
                Return 2
            Case 158
                Return 2
            Case 222
                Return 2
            Case 254
                Return 2


            Case 154
                Return 2

            Case Else
                Return 1
        End Select

    End Function

    ''' <summary>
    ''' Count ASCII of CodePage default of Counter Machine Default Thai
    ''' </summary>
    ''' <param name="ascCode">Context for Counting in ASCII value</param>
    ''' <returns> 1 or 2 or 3 Or..</returns>
    ''' <remarks>Only Counting The Special Thai (สระ Or วรรณยุกต์) For thai ASCII : 128 - 144 only</remarks>
    Private Function CountingStringForCodePage3(ByVal ascCode As Integer) As Integer
        ' Same values as the page 21 table (2 for every code from 128 to 148), matching the
        ' combined codes of ParsingThaiCodePage3.
        Select Case ascCode
            Case 128
                Return 2
            Case 132
                Return 2
            Case 137
                Return 2
            Case 141
                Return 2
            Case 145
                Return 2
            Case 129
                Return 2
            Case 133
                Return 2
            Case 138
                Return 2
            Case 142
                Return 2
            Case 146
                Return 2
            Case 130
                Return 2
            Case 134
                Return 2
            Case 139
                Return 2
            Case 143
                Return 2
            Case 147
                Return 2
            Case 131
                Return 2
            Case 135
                Return 2
            Case 140
                Return 2
            Case 144
                Return 2
            Case 148
                Return 2
            Case 136
                Return 2
            Case Else
                Return 1
        End Select

    End Function

    ''' <summary>
    ''' Perform Parsing Text For Thai Code Page (CodePage 21) 
    ''' In this Code Page (CodePage 21) 
    ''' Thai Special character last command will repace start character at url code Hexa 1A (26 in integer Base)
    ''' The standard character code from 61 - 7A at Hexa Base (97 - 122 for integer base)
    ''' </summary>
    ''' <param name="prntTxt">String for parsing (before printing)</param>
    ''' <returns>Parsing String for Normal character and Thai character on the second line (OPOSThaiText type) </returns>
    ''' <remarks>For command PrintNormal on OPOS for Printing </remarks>
    Private Function ParsingThaiCodePage21(ByVal prntTxt As String) As OPOSConstant.OPOSThaiText
        Dim parsingTxt As OPOSConstant.OPOSThaiText
        Dim decCode As Integer, nextCode As Integer, ctr As Integer
        Dim txtTmp As String = ""
        Dim headLine As String = ""
        Dim tailLine As String = ""
        Dim newChar As String
        ' Len returns 0 for Nothing, so Nothing or empty text gives three empty lines.
        For ctr = 0 To Len(prntTxt) - 1
            If ctr >= Len(prntTxt) Then Exit For
            decCode = Asc(prntTxt.Chars(ctr))
            If headLine = "" Then decCode = 0   'A leading mark has no column to sit in: write it as a base character
            newChar = prntTxt.Chars(ctr)
            Select Case decCode   'Parsing text -- pattern Text > 200 combine with ASCII next Text value
                Case 209, 212, 213, 214, 215     'Text start for SaVa Bon , SaVa Lang , Bon , Lang.. Etc
                    ' A mark at the end has nothing to pair with and is written as it stands.
                    If ctr = Len(prntTxt) - 1 Then  'If last context of string
                        newChar = prntTxt.Chars(ctr)
                    Else
                        nextCode = Asc(prntTxt.Chars(ctr + 1))
                        Select Case nextCode
                            ' The second code picks the row and the first code the entry. For
                            ' example, 209 then 232 gives 128, 214 then 235 gives 144, and 212
                            ' then 236 gives 136.
                            Case 232, 233, 234, 235, 236, 237
                                Select Case nextCode
                                    Case 232
                                        Select Case decCode
                                            Case 209
                                                nextCode = 128
                                            Case 212
                                                nextCode = 132
                                            Case 213
                                                nextCode = 137
                                            Case 214
                                                nextCode = 141
                                            Case 215, 210, 211
                                                nextCode = 145
                                        End Select
                                    Case 233
                                        Select Case decCode
                                            Case 209
                                                nextCode = 129
                                            Case 212
                                                nextCode = 133
                                            Case 213
                                                nextCode = 138
                                            Case 214
                                                nextCode = 142
                                            Case 215, 210, 211
                                                nextCode = 146
                                        End Select
                                    Case 234
                                        Select Case decCode
                                            Case 209
                                                nextCode = 130
                                            Case 212
                                                nextCode = 134
                                            Case 213
                                                nextCode = 139
                                            Case 214
                                                nextCode = 143
                                            Case 215, 210, 211
                                                nextCode = 147
                                        End Select
                                    Case 235
                                        Select Case decCode
                                            Case 209
                                                nextCode = 131
                                            Case 212
                                                nextCode = 135
                                            Case 213
                                                nextCode = 140
                                            Case 214
                                                nextCode = 144
                                            Case 215, 210, 211
                                                nextCode = 148
                                        End Select
                                    Case 236
                                        Select Case decCode
                                            Case 212
                                                nextCode = 136
                                        End Select

                                End Select
                                newChar = Chr(nextCode)
                                ' VB lets the body change a For counter. This step plus the
                                ' one from Next skips the second code, so it never reaches the
                                ' outer Select on its own.
                                ctr += 1  'Skip it context
                            Case Else
                                ' Any other following code is left for the next pass; only the
                                ' first mark is written here.
                                newChar = prntTxt.Chars(ctr)
                        End Select
                    End If
                    txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & newChar

                Case 231, 232, 233, 234, 235, 236, 237      'Text start for Lang-Lang-Bon etc...		
                    If ctr = Len(prntTxt) - 1 Then  'If last context of string
                        txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & prntTxt.Chars(ctr)
                    Else
                        nextCode = Asc(prntTxt.Chars(ctr + 1))
                        Select Case nextCode
                            Case 211		   'Replace Lang-Lang code by NikaHit , Replace Lang-Bon code by NikaHit+ Landuan , etc..		
                                Select Case decCode
                                    Case 232
                                        txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & Chr(149) & " "
                                    Case 233
                                        txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & Chr(150) & " "
                                    Case 234
                                        txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & Chr(151) & " "
                                    Case 235
                                        txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & Chr(152) & " "
                                End Select
                                headLine &= Chr(210)
                                tailLine &= " "
                                ctr += 1   'Skip it context
                            Case Else
                                txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & prntTxt.Chars(ctr)
                        End Select
                    End If

                Case 216, 217    '	Text start for Sax UChon
                    tailLine = Mid(tailLine, 1, Len(tailLine) - 1) & prntTxt.Chars(ctr)

                Case Else
                    ' Besides the 211 pairing, this is the only branch that adds a column.
                    ' Every other branch overwrites, which keeps the three lines the same
                    ' length.
                    txtTmp &= " "
                    headLine &= prntTxt.Chars(ctr)
                    tailLine &= " "
            End Select
        Next
        parsingTxt.TextLine1 = txtTmp
        parsingTxt.TextLine2 = headLine
        parsingTxt.TextLine3 = tailLine
        Return parsingTxt
    End Function

    ''' <summary>
    ''' Perform Parsing Text by Getting CodePage 26.
    ''' Thai Special character on CodePage26 ASCII set is start between 208 - 254  (not be same as Code Page 3)
    ''' </summary>
    ''' <param name="prntTxt">String for parsing (before printing)</param>
    ''' <returns>Parsing String for Normal character and Thai character on the second line (OPOSThaiText type) </returns>
    ''' <remarks>For command PrintNormal on OPOS for Printing </remarks>
    Private Function ParsingThaiCodePage26(ByVal prntTxt As String) As OPOSConstant.OPOSThaiText
        ' Same three-line layout as ParsingThaiCodePage21. The combined codes come from 146 to
        ' 158, 219 to 222 and 251 to 254, and codes 231 to 237 are not paired with a following
        ' 211.
        Dim parsingTxt As OPOSConstant.OPOSThaiText
        Dim decCode As Integer, nextCode As Integer, ctr As Integer
        Dim txtTmp As String = ""
        Dim headLine As String = ""
        Dim tailLine As String = ""
        Dim newChar As String
        ' Len returns 0 for Nothing, so Nothing or empty text gives three empty lines.
        For ctr = 0 To Len(prntTxt) - 1
            If ctr >= Len(prntTxt) Then Exit For
            decCode = Asc(prntTxt.Chars(ctr))
            If headLine = "" Then decCode = 0   'A leading mark has no column to sit in: write it as a base character
            newChar = prntTxt.Chars(ctr)
            Select Case decCode   'Parsing text -- pattern Text > 200 combine with ASCII next Text value
                Case 209, 212, 213, 214, 215     'Text start for SaVa Bon , SaVa Lang , Bon , Lang.. Etc
                    If ctr = Len(prntTxt) - 1 Then  'If last context of string
                        newChar = prntTxt.Chars(ctr)
                    Else
                        nextCode = Asc(prntTxt.Chars(ctr + 1))
                        Select Case nextCode
                            ' For example, 209 then 232 gives 146, 214 then 235 gives 222, and
                            ' 212 then 236 gives 154.
                            Case 232, 233, 234, 235, 236, 237
                                Select Case nextCode
                                    Case 232
                                        Select Case decCode
                                            Case 209
                                                nextCode = 146
                                            Case 212
                                                nextCode = 150
                                            Case 213
                                                nextCode = 155
                                            Case 214
                                                nextCode = 219
                                            Case 215, 210, 211
                                                nextCode = 251
                                        End Select
                                    Case 233
                                        Select Case decCode
                                            Case 209
                                                nextCode = 147
                                            Case 212
                                                nextCode = 151
                                            Case 213
                                                nextCode = 156
                                            Case 214
                                                nextCode = 220
                                            Case 215, 210, 211
                                                nextCode = 252
                                        End Select
                                    Case 234
                                        Select Case decCode
                                            Case 209
                                                nextCode = 148
                                            Case 212
                                                nextCode = 152
                                            Case 213
                                                nextCode = 157
                                            Case 214
                                                nextCode = 221
                                            Case 215, 210, 211
                                                nextCode = 253
                                        End Select
                                    Case 235
                                        Select Case decCode
                                            Case 209
                                                nextCode = 149
                                            Case 212
                                                nextCode = 153
                                            Case 213
                                                nextCode = 158
                                            Case 214
                                                nextCode = 222
                                            Case 215, 210, 211
                                                nextCode = 254
                                        End Select
                                    Case 236
                                        Select Case decCode
                                            Case 212
                                                nextCode = 154
                                        End Select
                                End Select
                                newChar = Chr(nextCode)
                                ' Together with the step from Next, this skips the paired
                                ' second code.
                                ctr += 1  'Skip it context
                            Case Else
                                newChar = prntTxt.Chars(ctr)
                        End Select
                    End If
                    txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & newChar

                Case 231, 232, 233, 234, 235, 236, 237      'Text start for Lang-Lang-Bon etc...		
                    txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & prntTxt.Chars(ctr)

                Case 216, 217    '	Text start for Sax UChon
                    tailLine = Mid(tailLine, 1, Len(tailLine) - 1) & prntTxt.Chars(ctr)

                Case Else
                    ' The only branch that adds a column, so the three lines stay the same
                    ' length.
                    txtTmp &= " "
                    headLine &= prntTxt.Chars(ctr)
                    tailLine &= " "
            End Select
        Next
        parsingTxt.TextLine1 = txtTmp
        parsingTxt.TextLine2 = headLine
        parsingTxt.TextLine3 = tailLine
        Return parsingTxt
    End Function


    ''' <summary>
    ''' Perform Parsing Text by Getting CodePage 24.
    ''' Thai Special character on CodePage24 ASCII set is start between 208 - 254  (not be same as Code Page 3)
    ''' </summary>
    ''' <param name="prntTxt">String for parsing (before printing)</param>
    ''' <returns>Parsing String for Normal character and Thai character on the second line (OPOSThaiText type) </returns>
    ''' <remarks>For command PrintNormal on OPOS for Printing </remarks>
    Private Function ParsingThaiCodePage24(ByVal prntTxt As String) As OPOSConstant.OPOSThaiText
        ' Same output as ParsingThaiCodePage26 for every input, because the combined-code
        ' table is identical. Keep it in step with CountingStringForCodePage24.
        Dim parsingTxt As OPOSConstant.OPOSThaiText
        Dim decCode As Integer, nextCode As Integer, ctr As Integer
        Dim txtTmp As String = ""
        Dim headLine As String = ""
        Dim tailLine As String = ""
        Dim newChar As String
        For ctr = 0 To Len(prntTxt) - 1
            If ctr >= Len(prntTxt) Then Exit For
            decCode = Asc(prntTxt.Chars(ctr))
            If headLine = "" Then decCode = 0   'A leading mark has no column to sit in: write it as a base character
            newChar = prntTxt.Chars(ctr)
            Select Case decCode   'Parsing text -- pattern Text > 200 combine with ASCII next Text value
                Case 209, 212, 213, 214, 215     'Text start for SaVa Bon , SaVa Lang , Bon , Lang.. Etc
                    If ctr = Len(prntTxt) - 1 Then  'If last context of string
                        newChar = prntTxt.Chars(ctr)
                    Else
                        nextCode = Asc(prntTxt.Chars(ctr + 1))
                        Select Case nextCode
                            Case 232, 233, 234, 235, 236, 237
                                Select Case nextCode
                                    Case 232
                                        Select Case decCode
                                            Case 209
                                                nextCode = 146
                                            Case 212
                                                nextCode = 150
                                            Case 213
                                                nextCode = 155
                                            Case 214
                                                nextCode = 219
                                            Case 215, 210, 211
                                                nextCode = 251
                                        End Select
                                    Case 233
                                        Select Case decCode
                                            Case 209
                                                nextCode = 147
                                            Case 212
                                                nextCode = 151
                                            Case 213
                                                nextCode = 156
                                            Case 214
                                                nextCode = 220
                                            Case 215, 210, 211
                                                nextCode = 252
                                        End Select
                                    Case 234
                                        Select Case decCode
                                            Case 209
                                                nextCode = 148
                                            Case 212
                                                nextCode = 152
                                            Case 213
                                                nextCode = 157
                                            Case 214
                                                nextCode = 221
                                            Case 215, 210, 211
                                                nextCode = 253
                                        End Select
                                    Case 235
                                        Select Case decCode
                                            Case 209
                                                nextCode = 149
                                            Case 212
                                                nextCode = 153
                                            Case 213
                                                nextCode = 158
                                            Case 214
                                                nextCode = 222
                                            Case 215, 210, 211
                                                nextCode = 254
                                        End Select
                                    Case 236
                                        Select Case decCode
                                            Case 212
                                                nextCode = 154
                                        End Select
                                End Select
                                newChar = Chr(nextCode)
                                ' Together with the step from Next, this skips the paired
                                ' second code.
                                ctr += 1  'Skip it context
                            Case Else
                                newChar = prntTxt.Chars(ctr)
                        End Select
                    End If
                    txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & newChar

                Case 231, 232, 233, 234, 235, 236, 237      'Text start for Lang-Lang-Bon etc...		
                    txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & prntTxt.Chars(ctr)

                Case 216, 217    '	Text start for Sax UChon
                    tailLine = Mid(tailLine, 1, Len(tailLine) - 1) & prntTxt.Chars(ctr)

                Case Else
                    ' The only branch that adds a column, so the three lines stay the same
                    ' length.
                    txtTmp &= " "
                    headLine &= prntTxt.Chars(ctr)
                    tailLine &= " "
            End Select
        Next
        parsingTxt.TextLine1 = txtTmp
        parsingTxt.TextLine2 = headLine
        parsingTxt.TextLine3 = tailLine
        Return parsingTxt
    End Function

    ''' <summary>
    ''' Perform Parsing Text For Thai Code Page (CodePage 0)
    ''' In this Code Page (CodePage 0)
    ''' Thai Special character last command will repace start character at url code Hexa B1 (177 in integer Base)
    ''' The standard character code from A1 - B0 at Hexa Base (161 - 176 for integer base) for alert change line printing.
    ''' </summary>
    ''' <param name="prntTxt">String for parsing (before printing)</param>
    ''' <returns>Parsing String for Normal character and Thai character on the second line (OPOSThaiText type) </returns>
    ''' <remarks>For command PrintNormal on OPOS for Printing </remarks>
    Private Function ParsingThaiCodePage3(ByVal prntTxt As String) As OPOSConstant.OPOSThaiText
        ' Same as ParsingThaiCodePage21, including the 211 pairing and the combined codes 128
        ' to 148. Keep it in step with CountingStringForCodePage3.
        Dim parsingTxt As OPOSConstant.OPOSThaiText
        Dim decCode As Integer, nextCode As Integer, ctr As Integer
        Dim txtTmp As String = ""
        Dim headLine As String = ""
        Dim tailLine As String = ""
        Dim newChar As String
        For ctr = 0 To Len(prntTxt) - 1
            If ctr >= Len(prntTxt) Then Exit For
            decCode = Asc(prntTxt.Chars(ctr))
            If headLine = "" Then decCode = 0   'A leading mark has no column to sit in: write it as a base character
            newChar = prntTxt.Chars(ctr)
            Select Case decCode   'Parsing text -- pattern Text > 200 combine with ASCII next Text value
                Case 209, 212, 213, 214, 215     'Text start for SaVa Bon , SaVa Lang , Bon , Lang.. Etc
                    If ctr = Len(prntTxt) - 1 Then  'If last context of string
                        newChar = prntTxt.Chars(ctr)
                    Else
                        nextCode = Asc(prntTxt.Chars(ctr + 1))
                        Select Case nextCode
                            ' For example, 209 then 232 gives 128, and 212 then 236 gives 136.
                            Case 232, 233, 234, 235, 236, 237
                                Select Case nextCode
                                    Case 232
                                        Select Case decCode
                                            Case 209
                                                nextCode = 128
                                            Case 212
                                                nextCode = 132
                                            Case 213
                                                nextCode = 137
                                            Case 214
                                                nextCode = 141
                                            Case 215, 210, 211
                                                nextCode = 145
                                        End Select
                                    Case 233
                                        Select Case decCode
                                            Case 209
                                                nextCode = 129
                                            Case 212
                                                nextCode = 133
                                            Case 213
                                                nextCode = 138
                                            Case 214
                                                nextCode = 142
                                            Case 215, 210, 211
                                                nextCode = 146
                                        End Select
                                    Case 234
                                        Select Case decCode
                                            Case 209
                                                nextCode = 130
                                            Case 212
                                                nextCode = 134
                                            Case 213
                                                nextCode = 139
                                            Case 214
                                                nextCode = 143
                                            Case 215, 210, 211
                                                nextCode = 147
                                        End Select
                                    Case 235
                                        Select Case decCode
                                            Case 209
                                                nextCode = 131
                                            Case 212
                                                nextCode = 135
                                            Case 213
                                                nextCode = 140
                                            Case 214
                                                nextCode = 144
                                            Case 215, 210, 211
                                                nextCode = 148
                                        End Select
                                    Case 236
                                        Select Case decCode
                                            Case 212
                                                nextCode = 136
                                        End Select

                                End Select
                                newChar = Chr(nextCode)
                                ' Together with the step from Next, this skips the paired
                                ' second code.
                                ctr += 1  'Skip it context
                            Case Else
                                newChar = prntTxt.Chars(ctr)
                        End Select
                    End If
                    txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & newChar

                Case 231, 232, 233, 234, 235, 236, 237      'Text start for Lang-Lang-Bon etc...		
                    If ctr = Len(prntTxt) - 1 Then  'If last context of string
                        txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & prntTxt.Chars(ctr)
                    Else
                        nextCode = Asc(prntTxt.Chars(ctr + 1))
                        Select Case nextCode
                            Case 211		   'Replace Lang-Lang code by NikaHit , Replace Lang-Bon code by NikaHit+ Bandan , etc..		
                                Select Case decCode
                                    Case 232
                                        txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & Chr(149) & " "
                                    Case 233
                                        txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & Chr(150) & " "
                                    Case 234
                                        txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & Chr(151) & " "
                                    Case 235
                                        txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & Chr(152) & " "
                                End Select
                                headLine &= Chr(210)
                                tailLine &= " "
                                ctr += 1   'Skip it context
                            Case Else
                                txtTmp = Mid(txtTmp, 1, Len(txtTmp) - 1) & prntTxt.Chars(ctr)
                        End Select
                    End If

                Case 216, 217    '	Text start for Sax UChon
                    tailLine = Mid(tailLine, 1, Len(tailLine) - 1) & prntTxt.Chars(ctr)

                Case Else
                    ' Besides the 211 pairing, this is the only branch that adds a column.
                    txtTmp &= " "
                    headLine &= prntTxt.Chars(ctr)
                    tailLine &= " "
            End Select
        Next
        parsingTxt.TextLine1 = txtTmp
        parsingTxt.TextLine2 = headLine
        parsingTxt.TextLine3 = tailLine
        Return parsingTxt
    End Function

#End Region

End Module
