' Stand-in for the OPOS cash drawer control, COCASHLib.OPOSCashDrawerClass (COM interop of the
' OPOS CashDrawer control object). No drawer can be had here: opening it writes one line to
' standard output.
Namespace COCASHLib

    ''' <summary>
    ''' A cash drawer that reports its opening on standard output.
    ''' </summary>
    Public Class OPOSCashDrawerClass
        Inherits OPOSDevice

        Public Sub OpenDrawer()
            If IsReadyForOutput() Then Console.Out.WriteLine("Cash drawer " & deviceName & " opened.")
        End Sub
    End Class

End Namespace
