''' <summary>
''' The escape character that opens every OPOS escape sequence sent to the printer
''' (ESC|cA, ESC|N, ESC|uC, ESC t and so on). Microsoft.VisualBasic.ControlChars has no Esc.
''' </summary>
Class ControlChars
    Public Const Esc As Char = ChrW(27)
End Class
