' Stand-in for the OPOS receipt printer control, COPTRLib.OPOSPOSPrinterClass (COM interop of
' the OPOS POSPrinter control object). No printer can be had here: what would be printed is
' written to standard output as it is, escape sequences included.
Imports System.IO

Namespace COPTRLib

    ''' <summary>
    ''' A receipt printer of 42 columns (80 mm paper) that prints to standard output.
    ''' </summary>
    Public Class OPOSPOSPrinterClass
        Inherits OPOSDevice
        Public Const OPOS_EPTR_BADFORMAT As Integer = 207

        Public Property ResultCodeExtended As Integer
        Public Property CharacterSet As Integer = 437
        Public Property RecLineChars As Integer = 42
        Public Property RecLineSpacing As Integer = 30
        Public Property RecLineHeight As Integer = 24
        Public Property RecLineWidth As Integer = 512

        Public Sub Claim(ByVal timeout As Integer)
            ClaimDevice(timeout)
        End Sub

        Public Sub PrintNormal(ByVal station As Integer, ByVal data As String)
            If IsReadyForOutput() Then Console.Out.Write(data)
        End Sub

        Public Sub PrintBarCode(ByVal station As Integer, ByVal data As String, ByVal symbology As Integer, _
                                ByVal height As Integer, ByVal width As Integer, _
                                ByVal alignment As Integer, ByVal textPosition As Integer)
            If IsReadyForOutput() Then Console.Out.WriteLine("[barcode " & symbology & "] " & data)
        End Sub

        ''' <summary>
        ''' Accepts an existing BMP file, which starts with "BM".
        ''' </summary>
        Public Sub SetBitmap(ByVal bitmapNumber As Integer, ByVal station As Integer, ByVal fileName As String, _
                             ByVal width As Integer, ByVal alignment As Integer)
            If Not File.Exists(fileName) Then
                ResultCode = OPOS_E_NOEXIST
                Exit Sub
            End If
            Dim header(1) As Byte
            Using stream As FileStream = File.OpenRead(fileName)
                stream.Read(header, 0, 2)
            End Using
            If header(0) <> AscW("B") Or header(1) <> AscW("M") Then
                ResultCode = OPOS_E_EXTENDED
                ResultCodeExtended = OPOS_EPTR_BADFORMAT
                Exit Sub
            End If
            ResultCode = OPOS_SUCCESS
        End Sub
    End Class

End Namespace
